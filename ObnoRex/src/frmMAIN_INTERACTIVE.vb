''' <summary>
''' Runs a main-page tool that has an Interactive element. Its text lists the items as
''' "Label:Register" joined by "|", for example "Setpoint:40|Mode:41". Reads and writes are
''' queued through MainForm.WritePending for UASInterface's acquisition worker, which sends a read
''' result back through ExternalComms.
''' </summary>
Public Class frmMAIN_INTERACTIVE

    Public Sub New(ByVal Tool As UASInterface.Tools)
        InitializeComponent()
        Text = Tool.Label
        lblTITLE.Text = Tool.Label
        For Each Item In Tool.InteractivePage.Split("|")
            gridITEMS.Rows.Add(Item.Split(":")(0), CUShort(Item.Split(":")(1)), "")
        Next
    End Sub

    ''' <summary>
    ''' One read covers every item, from the lowest to the highest register listed.
    ''' </summary>
    Private Sub ReadItems() Handles btnREAD.Click, Me.Shown
        Dim Regs = From R As DataGridViewRow In gridITEMS.Rows Select CUShort(R.Cells(1).Value)
        Status("Reading...")
        MainForm.WritePending.Sender = Me
        MainForm.WritePending.ReadReg = Regs.Min
        MainForm.WritePending.ReadLength = Regs.Max - Regs.Min + 1
        MainForm.WritePending.ReadPending = True
    End Sub

    ''' <summary>
    ''' Called on the UI thread with the result of the queued read. Regs is indexed by register
    ''' number.
    ''' </summary>
    Public Sub ExternalComms(ByVal ReadStatus As classModBUSV2.ErrCode, ByVal Regs() As UShort)
        If ReadStatus <> classModBUSV2.ErrCode.OK Then
            Status("Read error", Color.Red)
            Exit Sub
        End If
        For Each R As DataGridViewRow In gridITEMS.Rows
            ' As text, so that the cell keeps what is typed for the check in btnWRITE_Click.
            R.Cells(2).Value = CStr(Regs(R.Cells(1).Value))
        Next
        Status("Read successful", Color.DarkGreen)
    End Sub

    ''' <summary>
    ''' Writes the selected item's value (0 to 65535), waits up to 8 s for the worker to take the
    ''' write, then reads the items back. A failed write is reported by the worker itself.
    ''' </summary>
    Private Sub btnWRITE_Click(sender As Object, e As EventArgs) Handles btnWRITE.Click
        gridITEMS.EndEdit()
        Dim Value As UInt16
        If gridITEMS.CurrentRow Is Nothing OrElse Not UInt16.TryParse(CStr(gridITEMS.CurrentRow.Cells(2).Value), Value) Then
            MsgBox("Invalid or no value entered." & vbCr & "Write will be ignored.", MsgBoxStyle.Exclamation, MYTITLE)
            Exit Sub
        End If
        Status("Writing...")
        MainForm.WritePending.WriteReg = gridITEMS.CurrentRow.Cells(1).Value
        MainForm.WritePending.WriteValue = Value
        MainForm.WritePending.Absolute = True
        MainForm.WritePending.Sender = Me
        MainForm.WritePending.WritePending = True

        Dim Sw As Stopwatch = Stopwatch.StartNew
        Do
            System.Threading.Thread.Sleep(100)
            Application.DoEvents()
        Loop Until Not MainForm.WritePending.WritePending Or Sw.ElapsedMilliseconds > 8000
        If MainForm.WritePending.WritePending Then
            Status("Write timed out", Color.Red)
        Else
            ReadItems()
        End If
    End Sub

    Private Sub Status(Txt As String, Optional Col As Color = Nothing)
        If Col = Nothing Then Col = Color.Black
        lblSTATUS.ForeColor = Col
        lblSTATUS.Text = Txt
    End Sub

End Class
