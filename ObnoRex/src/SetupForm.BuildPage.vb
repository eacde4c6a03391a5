' Builds the controls of one setup page on this form from a page description. BuildPage finds the
' page by name, lays out the notes area and the tools panel, and picks which category to show,
' optionally by evaluating register values at run time. It also sets which interpolation,
' block-stepping, apply, save and load controls are shown. It then walks every category and input
' and adds one ToolPanel row per input through AddTextBox, AddButton and the combo, heading, table
' and help helpers. Each adder puts its tool in column 2 of the shared row counter ToolRow and
' then advances that counter. Controls carry their register details in pipe-delimited Tag strings,
' and ShowMinMaxVal and IsItHex fill and check the range text in column 3.
Imports System.ComponentModel
Imports Microsoft.Win32
Imports System.Management
Imports Newtonsoft.Json.Linq

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one text-entry row to ToolPanel at the current ToolRow, then advances ToolRow so the
    ''' next adder writes to the following row.
    ''' </summary>
    Private Sub AddTextBox(ByVal TextInput As UASInterface.Input)
        Dim MyTextBox As New TextBox

        ' Spaces in the description become underscores, so "Set Point" gives the control name
        ' "Text_Set_Point".
        MyTextBox.Name = "Text_" & TextInput.Description.Replace(" ", "_")

        ' The Tag always holds six pipe-separated fields: register, type, min, max, notes and read
        ' register. Only the second field varies. A RegCode takes priority over RegType and is
        ' stored with a "<code>" prefix, so handlers reading the Tag can tell code from a type
        ' name.
        If TextInput.RegCode IsNot Nothing Then
            MyTextBox.Tag = TextInput.Register & "|<code>" & TextInput.RegCode & "|" & TextInput.MinValue & "|" & TextInput.MaxValue & "|" & TextInput.Notes & "|" + TextInput.ReadRegister
        Else
            ' VARIABLE and FORMAT registers store their specific type name or format instead of
            ' the enum name. Every other RegType stores its enum name as text.
            If TextInput.RegType = UASInterface.RegType.VARIABLE Then
                MyTextBox.Tag = TextInput.Register & "|" & TextInput.VariableRegTypeName & "|" & TextInput.MinValue & "|" & TextInput.MaxValue & "|" & TextInput.Notes & "|" + TextInput.ReadRegister
            ElseIf TextInput.RegType = UASInterface.RegType.FORMAT Then
                MyTextBox.Tag = TextInput.Register & "|" & TextInput.FormatReg & "|" & TextInput.MinValue & "|" & TextInput.MaxValue & "|" & TextInput.Notes & "|" + TextInput.ReadRegister
            Else
                MyTextBox.Tag = TextInput.Register & "|" & TextInput.RegType.ToString & "|" & TextInput.MinValue & "|" & TextInput.MaxValue & "|" & TextInput.Notes & "|" + TextInput.ReadRegister
            End If
        End If
        MyTextBox.Margin = New System.Windows.Forms.Padding(1, 4, 1, 0)
        MyTextBox.Dock = DockStyle.Fill
        ' Multiline with AcceptsReturn off lets the box size to its cell while pressing Enter does
        ' not insert a new line.
        MyTextBox.Multiline = True
        MyTextBox.AcceptsReturn = False
        MyTextBox.BorderStyle = BorderStyle.None
        MyTextBox.BackColor = System.Drawing.Color.FromArgb(253, 253, 253)
        MyTextBox.Font = New Font("Segoe UI Semibold", 9, FontStyle.Regular)
        ' A note of "readonly", in any letter case, still creates and places the box but hides it.
        ' The row, its label and its Tag still exist.
        If LCase(TextInput.Notes) = "readonly" Then MyTextBox.Visible = False
        ToolPanel.Controls.Add(MyTextBox, 2, ToolRow)

        ' Called with the same ToolRow before the increment, so the label and value fill the same
        ' row as the box.
        AddLabelAndValueNow(ToolRow, TextInput, True)

        ' ToolRow is the running row index shared by all adders. RowCount is set to it after each
        ' add, so the panel always has exactly as many rows as have been filled.
        ToolRow = ToolRow + 1UI
        ToolPanel.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        ToolPanel.RowCount = ToolRow

        ' The handler is attached last, so text changes made while the row is being built,
        ' including during AddLabelAndValueNow, do not reach MyTextChanged.
        AddHandler MyTextBox.TextChanged, AddressOf MyTextChanged
    End Sub

    ''' <summary>
    ''' Writes "min to max" into the column 3 cell of the given row. Note that Max comes before Min
    ''' in the parameter list. Errors is set True when either resolved bound is neither decimal nor
    ''' hex text. When either bound is empty, the cell is cleared and Errors keeps whatever value
    ''' the caller passed in.
    ''' </summary>
    Private Sub ShowMinMaxVal(ByVal ToolRow As UInt16, ByVal Max As String, ByVal Min As String, ByRef Errors As Boolean)
        Dim LabelText As String = ""
        Dim Temp As String = ""
        Dim Err As Boolean = False
        ' Or evaluates both tests. Either empty string leaves the row with no range text.
        If Min = "" Or Max = "" Then
            ToolPanel.GetControlFromPosition(3, ToolRow).ForeColor = Drawing.Color.Gray
            ToolPanel.GetControlFromPosition(3, ToolRow).Text = ""
            Exit Sub
        End If
        ' Each bound goes through GetMinMaxValue with Regs before display. If the bounds resolve
        ' to "0" and "100", the label reads "0 to 100" with Errors False.
        Temp = GetMinMaxValue(Min, Regs)
        If IsNumeric(Temp) = False And IsItHex(Temp) = False Then Err = True
        LabelText = Temp & " to "
        Temp = GetMinMaxValue(Max, Regs)
        If IsNumeric(Temp) = False And IsItHex(Temp) = False Then Err = True
        LabelText = LabelText & Temp
        ToolPanel.GetControlFromPosition(3, ToolRow).ForeColor = Drawing.Color.Gray
        ToolPanel.GetControlFromPosition(3, ToolRow).Text = LabelText

        ' Errors is written only on this path, after both bounds have been checked.
        Errors = Err
    End Sub
    ''' <summary>
    ''' Returns True when the text parses as a base-16 Int32. For example, "1A" gives 26 and True,
    ''' while "G1" or more than eight hex digits throws and gives False. Plain decimal text such as
    ''' "12" is also valid hex, so this test accepts it.
    ''' </summary>
    Private Function IsItHex(Val As String) As Boolean
        Try
            Dim Temp As Long = Convert.ToInt32(Val, 16)
            ' Temp is already a number at this point, so IsNumeric is True whenever parsing
            ' succeeded.
            If IsNumeric(Temp) Then Return True Else Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Adds a "Run..." button row in column 2 at ToolRow, then advances ToolRow in the same way as
    ''' AddTextBox.
    ''' </summary>
    Private Sub AddButton(ButtonInput As UASInterface.Input)
        Dim MyButton As New Button
        MyButton.Name = "Button_" & ButtonInput.Description.Replace(" ", "_")
        ' A non-empty Multiwrite value replaces the whole Tag. Otherwise the Tag is register,
        ' write value and notes, separated by pipes, for the click handler to use.
        If Not String.IsNullOrEmpty(ButtonInput.Multiwrite) Then
            MyButton.Tag = ButtonInput.Multiwrite.ToString
        Else
            MyButton.Tag = ButtonInput.Register & "|" & ButtonInput.WriteValue & "|" & ButtonInput.Notes
        End If
        MyButton.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
        MyButton.Dock = DockStyle.Fill
        MyButton.Text = "Run..."
        MyButton.UseVisualStyleBackColor = True
        MyButton.FlatStyle = FlatStyle.Standard
        MyButton.Font = New Font("Segoe UI Semibold", 9)
        ToolPanel.Controls.Add(MyButton, 2, ToolRow)
        AddLabelAndValueNow(ToolRow, ButtonInput, True)

        ToolRow = ToolRow + 1UI
        ToolPanel.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        ToolPanel.RowCount = ToolRow

        ' The click handler is attached after the row is built, so it does not fire during setup.
        AddHandler MyButton.Click, AddressOf MyButtonClicked
    End Sub

    ''' <summary>
    ''' Configures the form for the page named PageName and builds its rows. Every page whose name
    ''' matches is built, and PageNum keeps the last match. If no page matches, PageNum stays 0 and
    ''' only the final read-only and height steps run, using page 0.
    ''' </summary>
    Public Sub BuildPage(ByVal PageDetails() As UASInterface.SetupPage, ByVal PageName As String)
        Dim PageNum As UInt16 = 0
        Dim InputRow As UInt16
        Dim SelPage As UInt16
        ' Scrolling is turned on for the general case. The Mixed layout later turns it off because
        ' its table sits below a panel that fits its content.
        Me.AutoScroll = True
        chkAUTOREAD.Visible = False
        chkDONTCOPYSERORCAL.Visible = False

        ' The panel starts anchored on all four sides so it stretches with the form. Table layouts
        ' below remove the bottom anchor.
        panelTOOLS.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom

        'Need to set tools panel
        '############################################################
        'Need to get the page result and then draw the page with these results
        '############################################################
        Dim NextRowPos As Long
        Dim Misc As Integer = 0
        Dim NoteString As String
        ' The loop keeps going after a match, so duplicate page names would be built one after
        ' another into the same panel.
        For SelPage = 0UI To UBound(PageDetails)
            If PageDetails(SelPage).PageName = PageName Then
                PageNum = SelPage
                If PageDetails(SelPage).Notes IsNot Nothing Then
                    lblNOTES.Text = ""
                    ' Each note line ends with a carriage return, so the label shows one note per
                    ' line.
                    For Each NoteString In PageDetails(SelPage).Notes
                        lblNOTES.Text = lblNOTES.Text & NoteString & ChrW(13)
                    Next
                    lblNOTES.Visible = True
                    lblNOTETITLE.Visible = True
                    ' The tools panel starts 6 pixels below the bottom of the notes label. Its
                    ' height runs from there to the bottom edge of btnBACK.
                    NextRowPos = lblNOTES.Location.Y + lblNOTES.Height
                    panelTOOLS.Location = New System.Drawing.Point(12, NextRowPos + 6)
                    panelTOOLS.Height = btnBACK.Location.Y - panelTOOLS.Location.Y + btnBACK.Height
                Else
                    lblNOTETITLE.Visible = False
                    lblNOTES.Visible = False
                    ' With no notes, the panel moves up into the space the note title would have
                    ' used.
                    NextRowPos = lblNOTETITLE.Location.Y
                    panelTOOLS.Location = New System.Drawing.Point(12, NextRowPos)
                    panelTOOLS.Height = btnBACK.Location.Y - panelTOOLS.Location.Y + btnBACK.Height
                End If

                btnINTERPDRY.Visible = False
                btnINTERPWET.Visible = False
                lblROW.Visible = False
                lblROWNUM.Visible = False
                txtINTDRY.Visible = False
                txtINTWET.Visible = False
                ' Misc is the index of the category shown for single-category features. It
                ' defaults to the first category.
                Misc = 0
                If String.IsNullOrEmpty(PageDetails(SelPage).CategoryChoice) = False Then
                    'Need to get the register and read it then process this at startup
                    Dim RetVal As String
                    Dim Errs As classModBUSV2.ErrCode
                    Dim ChoiceRegs() As UInt16 = New UInt16() {}
                    ' CategoryChoiceRegs must hold two integers separated by "-". The first and
                    ' second numbers are the two arguments to ReadRegs, which fills ChoiceRegs.
                    ' Text with no "-" or a non-numeric part throws here.
                    Errs = MyDeviceInterface.ReadRegs(CInt(PageDetails(SelPage).CategoryChoiceRegs.Split(New Char() {"-"c}).ElementAt(0)), CInt(PageDetails(SelPage).CategoryChoiceRegs.Split(New Char() {"-"c}).ElementAt(1)), ChoiceRegs)
                    RetVal = ""
                    ' "iif" is tested first, so a choice containing "iif" leaves RetVal empty even
                    ' if it also contains "return". Only "return" expressions are compiled and run
                    ' against the register values.
                    If PageDetails(SelPage).CategoryChoice.ToLower.Contains("iif") Then
                    ElseIf PageDetails(SelPage).CategoryChoice.ToLower.Contains("return") Then
                        RetVal = CompileAndRunCode(PageDetails(SelPage).CategoryChoice, ChoiceRegs, Nothing)
                    End If
                    ' The result is stored on the page, so it can be read after the page is built.
                    PageDetails(SelPage).CurrentCategoryChoice = RetVal
                    ' Picks the first category whose Name equals the result. For example, with
                    ' categories "Dew" and "Flow", a result of "Flow" gives Misc = 1. With no
                    ' match, Misc stays 0.
                    For index As Integer = 0 To PageDetails(SelPage).Category.Length - 1
                        If PageDetails(SelPage).Category(index).Name = RetVal Then
                            Misc = index
                            Exit For
                        End If
                    Next
                    'Decide which category we need to make visible
                End If
                'Need to set interpolate only if there is some
                Try
                    ' Shows the interpolation controls when any input of the chosen category has
                    ' an Interpolate string. The dry and wet boxes take their values from the last
                    ' such input.
                    For index As Integer = 0 To PageDetails(SelPage).Category(Misc).Input.Count - 1
                        If PageDetails(SelPage).Category(Misc).Input(index).Interpolate IsNot Nothing AndAlso PageDetails(SelPage).Category(Misc).Input(index).Interpolate.Length > 0 Then
                            btnINTERPDRY.Visible = True
                            btnINTERPWET.Visible = True
                            lblROW.Visible = True
                            lblROWNUM.Visible = True
                            txtINTDRY.Visible = True
                            txtINTWET.Visible = True
                            chkAUTOREAD.Visible = True

                            ' The string is read from the device description's
                            ' SetupPages(PageIndex), not from PageDetails. It is split on "|", and
                            ' the second token after a space in fields 1 and 2 becomes the dry and
                            ' wet values. For example, "x|DRY 1.5|WET 2" shows 1.50 and 2.00.
                            Dim Interpolate As String = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(Misc).Input(index).Interpolate
                            Dim SplitString() As String = Split(Interpolate, "|")
                            Dim Drysetting As Single = CSng(Split(SplitString.ElementAt(1), " ").ElementAt(1))
                            Dim Wetsetting As Single = CSng(Split(SplitString.ElementAt(2), " ").ElementAt(1))

                            ' Two decimals, with a leading zero kept, no parentheses for negatives
                            ' and no digit grouping.
                            txtINTDRY.Text = FormatNumber(Drysetting, 2, TriState.True, TriState.False, TriState.False)
                            txtINTWET.Text = FormatNumber(Wetsetting, 2, TriState.True, TriState.False, TriState.False)
                        End If
                    Next
                Catch ex As Exception

                End Try
                If String.IsNullOrEmpty(PageDetails(SelPage).IsolatedWrites) = False Then
                    chkDONTCOPYSERORCAL.Visible = True
                End If
                'Need to have only one type of page setup so we can see things better
                If PageDetails(SelPage).Type = UASInterface.SetupPageType.Mixed Then
                    btnINTERPDRY.Visible = True
                    btnINTERPWET.Visible = True
                    lblROW.Visible = True
                    lblROWNUM.Visible = True
                    txtINTDRY.Visible = True
                    txtINTWET.Visible = True
                    chkAUTOREAD.Visible = True
                    btnSAVE.Visible = False
                    btnLOAD.Visible = False
                    For index As Integer = 0 To MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(Misc).Input.Count - 1
                        If MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(Misc).Input(index).Interpolate IsNot Nothing AndAlso MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(Misc).Input(index).Interpolate.Length > 0 Then
                            Dim Interpolate As String = MyDeviceInterface.MyDeviceDescription.SetupPages(PageIndex).Category(Misc).Input(index).Interpolate
                            Dim SplitString() As String = Split(Interpolate, "|")
                            Dim Drysetting As Single = CSng(Split(SplitString.ElementAt(1), " ").ElementAt(1))
                            Dim Wetsetting As Single = CSng(Split(SplitString.ElementAt(2), " ").ElementAt(1))
                            txtINTDRY.Text = FormatNumber(Drysetting, 2, TriState.True, TriState.False, TriState.False)
                            txtINTWET.Text = FormatNumber(Wetsetting, 2, TriState.True, TriState.False, TriState.False)
                        End If
                    Next
                End If
                ' Apply is forced on for calibration history pages when AmIQMA is true. The
                ' page-name match ignores letter case. And evaluates both sides, so AmIQMA is
                ' always called.
                If AmIQMA() And InStr(LCase(PageName), "calibration history") <> 0 Then
                    btnAPPLY.Enabled = True
                Else
                    btnAPPLY.Enabled = Not PageDetails(SelPage).ReadOnlyPage
                End If
                btnSAVE.Enabled = Not PageDetails(SelPage).ReadOnlyPage
                btnLOAD.Enabled = Not PageDetails(SelPage).ReadOnlyPage
                ' The form-level ReadOnlyPage is kept for the column-hiding step after the loop.
                ReadOnlyPage = PageDetails(SelPage).ReadOnlyPage

                If PageDetails(SelPage).BlockReader IsNot Nothing Then
                    ' BlockReader holds "start|length|end". MaxIndex is the last block's index,
                    ' e.g. "100|10|150" gives (150 - 100) \ 10 = 5. A length of 0 throws.
                    Dim BlockReaderVal = PageDetails(SelPage).BlockReader.Split("|"c)
                    MyBlockReader.StartReg = CInt(BlockReaderVal(0))
                    MyBlockReader.BlockLength = CInt(BlockReaderVal(1))
                    MyBlockReader.EndReg = CInt(BlockReaderVal(2))
                    MyBlockReader.BlockReaderIndex = 0
                    MyBlockReader.MaxIndex = (MyBlockReader.EndReg - MyBlockReader.StartReg) \ MyBlockReader.BlockLength
                    ' Stepping starts at block index 0, so only forward is enabled at first.
                    btnSTEPBACK.Enabled = False
                    btnSTEPFORWARD.Enabled = True
                    lblBLOCKLABEL.Visible = True
                    lblBLOCKNUM.Visible = True
                Else
                    btnSTEPBACK.Enabled = False
                    btnSTEPFORWARD.Enabled = False
                    lblBLOCKLABEL.Visible = False
                    lblBLOCKNUM.Visible = False
                End If
                ' Table pages draw only the first input of the chosen category and return at once.
                ' This skips building rows and skips the read-only and height adjustments at the
                ' end of this method.
                If PageDetails(SelPage).Type = UASInterface.SetupPageType.Table Then
                    ' An old Optidew correction table is edited locally: apply and read are turned
                    ' off, and the checkbox mirrors the stored user setting.
                    If AmIOldOptidew() And LCase(PageDetails(SelPage).PageName) = "correction table" Then
                        btnAPPLY.Visible = False
                        btnREAD.Enabled = False
                        chkUSECORRECTION.Visible = True
                        chkUSECORRECTION.Checked = MyUserSettings.UseOptidewCorrection()
                    Else
                        btnAPPLY.Visible = True
                        chkUSECORRECTION.Visible = False
                    End If
                    DrawTable(PageDetails(SelPage).Category(Misc).Input(0), PageDetails(SelPage).ReadOnlyPage)
                    ' Table pages re-show save and load even if they were hidden earlier.
                    btnLOAD.Visible = True
                    btnSAVE.Visible = True
                    Exit Sub
                Else
                    If PageDetails(SelPage).Type = UASInterface.SetupPageType.Normal Or PageDetails(SelPage).Type = UASInterface.SetupPageType.Mixed Then
                        'Need to reset the controlpanel rowcount
                        ToolPanel.RowCount = 0
                    ElseIf PageDetails(SelPage).Type = UASInterface.SetupPageType.Tabbed Then

                    End If

                    Dim PageRow As Integer = 0
                    ' Rows are built for every category, not only the one chosen by Misc, in
                    ' category order and then input order.
                    For OutputRow As UInt16 = 0 To UBound(PageDetails(SelPage).Category)
                        For InputRow = 0UI To UBound(PageDetails(SelPage).Category(OutputRow).Input)
                            'Need to put in the table here
                            If PageDetails(SelPage).Category(OutputRow).Input(0).NewCategory Is Nothing And InputRow = 0 Then
                                If PageDetails(SelPage).Type = UASInterface.SetupPageType.Normal Or PageDetails(SelPage).Type = UASInterface.SetupPageType.Mixed Then
                                    AddRowHeaders()
                                End If
                            End If

                            If PageDetails(SelPage).Category(OutputRow).Input(InputRow).NewCategory IsNot Nothing Then
                                ' In a category with more than one input, a table input gets no
                                ' category heading.
                                If PageDetails(SelPage).Category(OutputRow).Input.Count > 1 And TypeOf PageDetails(SelPage).Category(OutputRow).Input(InputRow).Tool Is DataGridView Then
                                    'Wants a new category but as a table
                                Else
                                    ' A non-empty isVisible expression is evaluated by the device
                                    ' interface, and the heading is added only when it is true. An
                                    ' empty expression always adds the heading.
                                    If Not String.IsNullOrEmpty(PageDetails(SelPage).Category(OutputRow).Input(InputRow).isVisible) Then
                                        Dim isvis As Boolean = MyDeviceInterface.isInputvisible(PageDetails(SelPage).Category(OutputRow).Input(InputRow).isVisible)
                                        If isvis Then NewCategory(PageDetails(SelPage).Category(OutputRow).Input(InputRow).NewCategory, PageDetails(SelPage).Category(OutputRow).Input(InputRow).NewCategoryHelp)
                                    Else
                                        NewCategory(PageDetails(SelPage).Category(OutputRow).Input(InputRow).NewCategory, PageDetails(SelPage).Category(OutputRow).Input(InputRow).NewCategoryHelp)
                                    End If
                                End If
                            End If

                            ' The tool type selects the row builder. Combo and text rows respect
                            ' isVisible. Buttons are always added.
                            If TypeOf PageDetails(SelPage).Category(OutputRow).Input(InputRow).Tool Is ComboBox Then
                                If Not String.IsNullOrEmpty(PageDetails(SelPage).Category(OutputRow).Input(InputRow).isVisible) Then
                                    Dim isvis As Boolean = MyDeviceInterface.isInputvisible(PageDetails(SelPage).Category(OutputRow).Input(InputRow).isVisible)
                                    If isvis Then AddCombo(PageDetails(SelPage).Category(OutputRow).Input(InputRow))
                                Else
                                    AddCombo(PageDetails(SelPage).Category(OutputRow).Input(InputRow))
                                End If
                            ElseIf TypeOf PageDetails(SelPage).Category(OutputRow).Input(InputRow).Tool Is TextBox Then
                                If Not String.IsNullOrEmpty(PageDetails(SelPage).Category(OutputRow).Input(InputRow).isVisible) Then
                                    Dim isvis As Boolean = MyDeviceInterface.isInputvisible(PageDetails(SelPage).Category(OutputRow).Input(InputRow).isVisible)
                                    If isvis Then AddTextBox(PageDetails(SelPage).Category(OutputRow).Input(InputRow))
                                Else
                                    AddTextBox(PageDetails(SelPage).Category(OutputRow).Input(InputRow))
                                End If
                            ElseIf TypeOf PageDetails(SelPage).Category(OutputRow).Input(InputRow).Tool Is Button Then
                                AddButton(PageDetails(SelPage).Category(OutputRow).Input(InputRow))
                            ElseIf TypeOf PageDetails(SelPage).Category(OutputRow).Input(InputRow).Tool Is DataGridView Then
                                ' On Mixed pages, tables are skipped here and drawn once after the
                                ' loop.
                                If PageDetails(SelPage).Type = UASInterface.SetupPageType.Mixed Then
                                ElseIf TypeOf PageDetails(SelPage).Category(OutputRow).Input(InputRow).Tool Is DataGridView And PageDetails(SelPage).Category(OutputRow).Input.Count > 1 Then
                                    ' The panel loses its bottom anchor and shrinks to the rows
                                    ' built so far, so the extra table can be drawn 20 pixels
                                    ' below it.
                                    panelTOOLS.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                                    panelTOOLS.Height = ToolPanel.Height
                                    DrawTableX(PageDetails(SelPage).Category(OutputRow).Input(InputRow), PageDetails(SelPage).ReadOnlyPage, New System.Drawing.Point(panelTOOLS.Location.X, panelTOOLS.Location.Y + panelTOOLS.Height + 20), True)
                                Else
                                    DrawTable(PageDetails(SelPage).Category(OutputRow).Input(InputRow), PageDetails(SelPage).ReadOnlyPage)
                                End If

                            End If
                            If PageDetails(SelPage).Category(OutputRow).Input(InputRow).LocalHelp IsNot Nothing Then
                                NewLocalHelp(PageDetails(SelPage).Category(OutputRow).Input(InputRow).LocalHelp)
                            End If
                        Next
                    Next
                    ' The inner grid is matched to the outer panel's width after all rows exist.
                    ToolPanel.Width = panelTOOLS.Width
                    If PageDetails(SelPage).Type = UASInterface.SetupPageType.Mixed Then
                        'Now draw the table
                        panelTOOLS.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                        ' The panel fits its rows, and form scrolling is turned off, so the table
                        ' placed 9 pixels below the panel is not pushed by a stretched panel.
                        panelTOOLS.Height = ToolPanel.Height
                        Me.AutoScroll = False

                        Dim TableLocation As Point
                        TableLocation.X = 9
                        TableLocation.Y = panelTOOLS.Location.Y + panelTOOLS.Height + 9
                        Dim TableIndex As Integer = -1
                        ' The last DataGridView input of the chosen category is the one drawn. If
                        ' there is none, TableIndex stays -1 and the index throws.
                        For index As Integer = 0 To PageDetails(SelPage).Category(Misc).Input.Length - 1
                            If TypeOf PageDetails(SelPage).Category(Misc).Input(index).Tool Is DataGridView Then
                                TableIndex = index
                            End If
                        Next
                        DrawTableX(PageDetails(SelPage).Category(Misc).Input(TableIndex), PageDetails(SelPage).ReadOnlyPage, TableLocation, False)
                    End If
                End If
            End If
        Next

        ' On read-only Normal and Mixed pages, columns 2 and 3 (the input tools and the range
        ' text) are collapsed to zero width, and their controls are hidden.
        If PageDetails(PageNum).Type = UASInterface.SetupPageType.Normal Or PageDetails(PageNum).Type = UASInterface.SetupPageType.Mixed Then
            If ReadOnlyPage Then
                ToolPanel.ColumnStyles(2).Width = 0
                ToolPanel.ColumnStyles(3).Width = 0
                For index As UInt16 = 0 To ToolPanel.RowCount - 1
                    ' Rows with no control in column 2 or 3 give Nothing, and the resulting
                    ' exception is ignored, so those rows are skipped.
                    Try
                        ToolPanel.GetControlFromPosition(2, index).Visible = False
                        ToolPanel.GetControlFromPosition(3, index).Visible = False
                    Catch ex As Exception

                    End Try

                Next
            End If
        End If

        ' Pages with more than 16 rows, and every Mixed page, grow the form to 95 percent of the
        ' primary screen's working height. For example, a 1040-pixel working area gives 988.
        If ToolPanel.RowCount > 16 Or PageDetails(PageNum).Type = UASInterface.SetupPageType.Mixed Then
            Me.Height = CSng(Screen.PrimaryScreen.WorkingArea.Height * 0.95)
        End If
    End Sub
End Class
