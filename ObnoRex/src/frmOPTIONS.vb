''' <summary>
''' The options hub: one tile for each choice the device description offers (the main page, each
''' visible setup page and the Modbus slave). Those forms hide themselves and show this one again
''' to come back.
''' </summary>
Public Class frmOPTIONS

    Private Setup As SetupForm

    Private Sub frmOPTIONS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = MyTheme.mainapp.title
        Me.Icon = MyTheme.appIcon
        lblTITLE.Text = MyDeviceInterface.MyDeviceDescription.DeviceName

        AddTile("Main page", "Live readings, chart, logging and tools.", AddressOf MainPage_Click, Nothing)

        ' A page with an isvisible rule is offered only when the device's registers pass it.
        Dim Pages() As UASInterface.SetupPage = MyDeviceInterface.MyDeviceDescription.SetupPages
        If Pages IsNot Nothing Then
            For i As Integer = 0 To UBound(Pages)
                If String.IsNullOrEmpty(Pages(i).isvisible) OrElse MyDeviceInterface.isPagevisible(Pages(i).isvisible) Then
                    AddTile(Pages(i).PageName, Pages(i).PageDescription, AddressOf SetupPage_Click, i)
                End If
            Next
        End If

        If MyDeviceInterface.MyDeviceDescription.ShowModbusSlave Then
            AddTile("Modbus slave", "Serve the device's readings to a Modbus master.", AddressOf Slave_Click, Nothing)
        End If
    End Sub

    Private Sub AddTile(Title As String, Description As String, Click As EventHandler, Tag As Object)
        Dim Tile As New MenuItem
        Tile.MyButton.Text = Title
        Tile.MyButton.Tag = Tag
        Tile.Label.Text = Description
        AddHandler Tile.MyButton.Click, Click
        flowMENU.Controls.Add(Tile)
    End Sub

    ''' <summary>
    ''' The main page is built once and reused; each visit starts a fresh chart. InitChart comes
    ''' before the first Show because the form's Load sizes the series menu from NumPlots.
    ''' </summary>
    Private Sub MainPage_Click(sender As Object, e As EventArgs)
        If MainForm Is Nothing Then MainForm = New FormMAIN
        MainForm.InitChart(MyDeviceInterface.MyDeviceDescription)
        MainForm.Show()
        Hide()
        MainForm.StartMainAcquisition()
    End Sub

    ''' <summary>
    ''' A page marked PasswordRequired opens only when the typed password equals the page's
    ''' PasswordCorrectAction from the device file.
    ''' </summary>
    Private Sub SetupPage_Click(sender As Object, e As EventArgs)
        Dim Index As Integer = CType(sender, Button).Tag
        Dim Page As UASInterface.SetupPage = MyDeviceInterface.MyDeviceDescription.SetupPages(Index)

        If Page.PasswordRequired Then
            Dim pwform As New frmPASSWORD
            pwform.lblDESCRIPTION.Text = "Enter the password for " & Page.PageName & "."
            If pwform.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            If pwform.txtPW.Text <> Page.PasswordCorrectAction Then
                MsgBox("Incorrect password.", MsgBoxStyle.Exclamation, MYTITLE)
                Exit Sub
            End If
        End If

        If Setup IsNot Nothing Then Setup.Dispose()
        Setup = New SetupForm
        Setup.PageIndex = Index
        Setup.PageType = Page.Type
        ' RefreshProperties reads the page named by Tag.
        Setup.Tag = Page.PageName
        Setup.lblTITLE.Text = Page.PageName
        Setup.BuildPage(MyDeviceInterface.MyDeviceDescription.SetupPages, Page.PageName)
        ' Read once, filling the Adjust column, so that Apply writes only what is edited; a page
        ' that turns Read off (the old Optidew's correction table) is not read.
        If Setup.btnREAD.Enabled Then Setup.RefreshProperties(True)
        Setup.Show()
        Hide()
    End Sub

    Private Sub Slave_Click(sender As Object, e As EventArgs)
        CentreForm(frmmodBUSSLAVE)
        frmmodBUSSLAVE.Show()
        Hide()
    End Sub

    Private Sub frmOPTIONS_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' DoExit ends the program when the user confirms; otherwise the hub stays open.
        e.Cancel = True
        DoExit(True, Me)
    End Sub

End Class
