' Sets up a window with no close button that hides itself when the user closes it, then shows the
' centred options window. On load it hides itself, centres itself, and fills or hides a menu based
' on the current setup page's menu text.
Imports ObnoRex.moduleGLOBAL
Imports System.Threading

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    Public WithEvents gridTABLE As System.Windows.Forms.DataGridView
    Public WithEvents txtINTDRY As System.Windows.Forms.TextBox
    Public WithEvents txtINTWET As System.Windows.Forms.TextBox
    Public WithEvents panelTOOLS As System.Windows.Forms.Panel

    Protected Overrides ReadOnly Property CreateParams As System.Windows.Forms.CreateParams
        Get
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            ' Adds CP_NOCLOSE_BUTTON to the base class style with Or, so the styles already set
            ' stay in place.
            cp.ClassStyle = cp.ClassStyle Or CP_NOCLOSE_BUTTON
            Return cp
        End Get
    End Property

    Private Sub SetupForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closes for any other reason, such as application shutdown, go ahead unchanged.
        If e.CloseReason <> CloseReason.UserClosing Then Return
        ' Cancelling keeps this form alive so it can be shown again later.
        e.Cancel = True
        Me.Hide()
        CentreForm(OptionsForm)
        OptionsForm.Show()

    End Sub

    Private Sub SetupForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolTip1.ToolTipTitle = MyTheme.mainapp.title
        MyBase.SetVisibleCore(False)
        SetDoubleBuffered(ToolPanel)

        CentreForm(Me)

        If MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Menu IsNot Nothing Then

            ' The text picked between the braces is split on "|", and each part becomes one menu
            ' item.
            Dim items() As String = PickStringBetween("{", "}", MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Menu).Split("|"c)
            Menu.Items.Clear()
            For z = 0 To items.Count - 1
                Menu.Items.Add(items(z))
            Next
            Menu.Visible = True
        Else
            Menu.Items.Clear()
            Menu.Visible = False
        End If

    End Sub
End Class
