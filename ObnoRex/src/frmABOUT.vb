' Fills an about box with text taken from MyTheme and the application version, and opens the
' configured web link or a prefilled mail message through Process.Start. The constructor shows or
' hides the help button depending on which form opened the dialog.
Imports System.Text

Public Class frmABOUT

    Private Sub frmABOUT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = MyTheme.mainapp.title

#Region "DISPLAY RELATED TEXT"
        lblWEBlbl.Text = MyTheme.about.weblinkdescription
        linkGALVEDOR.Text = MyTheme.about.weblinkdisplay
        linkEMAIL.Text = MyTheme.about.email
#End Region

        lblSOFTWARENAME.Text = MYTITLE
        lblSOFTWARENUMBER.Text = MyTheme.about.softwarenumber
        lblSOFTWAREVERSION.Text = Application.ProductVersion.Substring(0, Application.ProductVersion.Length - 2)
    End Sub

    Private Sub linkGALVEDOR_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkGALVEDOR.LinkClicked

        Try
            ' The busy cursor shows while the browser starts, and the Finally block restores the
            ' normal cursor whether or not the launch succeeds.
            Me.Cursor = Cursors.AppStarting

            'Open the windows default web browser and
            'navigate to the configured web link.
            Process.Start(MyTheme.about.fullweblink)

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnHELP_ABOUT_Click(sender As Object, e As EventArgs) Handles btnHELP_ABOUT.Click
        Call EWriterHelp("520")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub linkEMAIL_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkEMAIL.LinkClicked

        Dim HrefString As New StringBuilder
        Try
            Me.Cursor = Cursors.AppStarting

            ' Builds a mailto link whose subject names the application title, so the user's mail
            ' client opens with a draft addressed to the configured email.
            HrefString.Append("mailto:" + MyTheme.about.email)

            HrefString.Append("?subject=Message from " + MyTheme.mainapp.title)

            HrefString.Append("&body=* Add your message here *")

            Process.Start(HrefString.ToString)

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Sub New(Optional WhoStartedMe As Object = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        ' The Is check compares against the frmCONNECT3 default instance. A caller whose form name
        ' matches "formmain" in any case shows the button, and any other caller leaves the
        ' designer's setting.
        If WhoStartedMe Is frmCONNECT3 Then
            btnHELP_ABOUT.Visible = False
        ElseIf WhoStartedMe IsNot Nothing AndAlso LCase(CType(WhoStartedMe, Form).Name) = "formmain" Then
            btnHELP_ABOUT.Visible = True
        End If
    End Sub

End Class
