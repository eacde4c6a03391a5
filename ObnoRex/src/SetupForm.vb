' Declares the designer-side fields of a Windows Forms setup window: the buttons, labels, status
' strip items, grid columns, file dialogs, context menus, check boxes and timers that make it up,
' each held WithEvents. Beside them it keeps a few plain fields for page state: a page type, a
' page index, a block reader reference and an array of writes. Dispose releases the components
' container before handing off to the base form.
Imports System.Net.Sockets
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with a Handles clause attach to these controls, and assigning a new
    ''' object to a field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents ToolPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnAPPLY As System.Windows.Forms.Button
    Friend WithEvents btnREAD As System.Windows.Forms.Button
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents statusLABEL As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnBACK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblTITLE As System.Windows.Forms.Label
    Friend WithEvents lblHELP As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnLOAD As System.Windows.Forms.Button
    Friend WithEvents btnSAVE As System.Windows.Forms.Button
    Friend WithEvents Target As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents saveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LoadFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblFILE As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblNOTES As System.Windows.Forms.Label
    Friend WithEvents lblNOTETITLE As System.Windows.Forms.Label
    Friend WithEvents btnSTEPFORWARD As System.Windows.Forms.Button
    Friend WithEvents btnSTEPBACK As System.Windows.Forms.Button
    Friend WithEvents lblBLOCKLABEL As System.Windows.Forms.Label
    Friend WithEvents lblBLOCKNUM As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler, like that of tmrAUTOREAD
    ''' and tmrPROCESSMENU, can touch controls without Invoke.
    ''' </summary>
    Friend WithEvents timerCLOSEWAIT As System.Windows.Forms.Timer
    Friend WithEvents btnHELP_SETUP As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuINTERPOLATE As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents InterpolateDryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InterpolateWetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CancelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnINTERPWET As System.Windows.Forms.Button
    Friend WithEvents btnINTERPDRY As System.Windows.Forms.Button
    Friend WithEvents lblROWNUM As Label
    Friend WithEvents lblROW As Label
    Friend WithEvents chkUSECORRECTION As CheckBox
    Friend WithEvents chkAUTOREAD As CheckBox
    Friend WithEvents tmrAUTOREAD As System.Windows.Forms.Timer
    Friend WithEvents btnACCEPTBUTTON_DUMMY As Button
    Friend WithEvents chkDONTCOPYSERORCAL As CheckBox
    Friend WithEvents Menu As ContextMenuStrip
    Friend WithEvents tmrPROCESSMENU As System.Windows.Forms.Timer

    ''' <summary>
    ''' The value is a window class style bit and works only when it is ORed into
    ''' CreateParams.ClassStyle.
    ''' </summary>
    Private Const CP_NOCLOSE_BUTTON As Integer = &H200   'disable ALT-F4 (i.e. close form)

    ''' <summary>
    ''' As a field, the click arguments outlive the event handler, so code running later can still
    ''' read them.
    ''' </summary>
    Dim MenuItemClicked As ToolStripItemClickedEventArgs  'for some reason this is a member variable - instead of local variable

    Public PageType As UASInterface.SetupPageType

    ''' <summary>
    ''' UInt16 holds 0 through 65535, and because VB checks integer overflow by default, assigning a
    ''' negative or larger value throws OverflowException.
    ''' </summary>
    Public PageIndex As UInt16

    Public MyBlockReader As BlockReader

    ''' <summary>
    ''' Declared without bounds, the array is Nothing until it is assigned or given a size with
    ''' ReDim, and reading Length before then throws.
    ''' </summary>
    Private MultiWrites() As WriteMulti

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' disposing is False on the finalizer path, where managed objects must not be touched,
            ' and components stays Nothing when no designer component needed it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
