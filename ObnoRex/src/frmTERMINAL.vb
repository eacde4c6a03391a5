''' <summary>
''' A plain terminal on the instrument's open serial port, used while the acquisition worker is
''' stopped. Each typed line is sent with a carriage return, the ending the text-protocol
''' instruments use; received text is polled by tmrREAD, so no handler is attached to the port.
''' </summary>
Public Class frmTERMINAL

    Private TermPort As IO.Ports.SerialPort

    Public Sub New(ByVal Port As IO.Ports.SerialPort)
        InitializeComponent()
        TermPort = Port
    End Sub

    Private Sub btnSEND_Click(sender As Object, e As EventArgs) Handles btnSEND.Click
        Try
            TermPort.Write(txtTX.Text & vbCr)
            txtRX.AppendText("> " & txtTX.Text & vbCrLf)
        Catch ex As Exception
            txtRX.AppendText(ex.Message & vbCrLf)
        End Try
        txtTX.Clear()
    End Sub

    Private Sub tmrREAD_Tick(sender As Object, e As EventArgs) Handles tmrREAD.Tick
        If TermPort IsNot Nothing AndAlso TermPort.IsOpen AndAlso TermPort.BytesToRead > 0 Then
            ' Any CR, LF or CRLF ending becomes one CRLF, so each reply shows on its own line.
            txtRX.AppendText(TermPort.ReadExisting.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr).Replace(vbCr, vbCrLf))
        End If
    End Sub

End Class
