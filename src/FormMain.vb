Option Strict Off
Option Explicit On 
Imports System.ComponentModel

Public Class FormMain

	Friend m_FormCard As FormCard
	
	Private dvSearch As DataView
	
	
	Private m_mouseButtonPressedOnHeader As Boolean
	Private m_dgSearchFirstClickTime As Integer = 0
	Private m_dgSearchFirstClickCell As DataGridCell
	Private m_isDataLoaded As Boolean = False
	Private m_lastSearchString As String = String.Empty
	
	Private Const SCROLL_WIDTH As Int32 = 13
	Private Const SCROLL_STEP As Int32 = 14
	Friend Shared mainform As FormMain

	Private mnuDLanguage As System.Windows.Forms.MenuItem()
	Private mnuILanguage As System.Windows.Forms.MenuItem()
	
	<STAThread()> _
	Public Shared Sub Main()
		' Runs the default instance, and its constructor stores itself in mainform.
		Application.Run(FormMain)
	End Sub
	
	Public Sub New()
		MyBase.New()
		
		m_FormCard = New FormCard
		mainform = Me

		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	Private Sub initData()
		EriRes.initCombo(cbNumber.Items, "un.txt", "UN No list")
		EriRes.initCombo(cbHIN.Items, "hin.txt", "HIN")
		EriRes.initCombo(cbLabel.Items, "label.txt", "ADR Label")
		EriRes.initEricCombo(cbERIC.Items)
		EriRes.initTitleCombo(cbName.Items)
		Timer2.Enabled = True
		If Utils.getSetting("DisclaimerShown") <> "1" Then showDisclaimer()
	End Sub
	
	Private Sub initDataCont()
		setStatus(Language.getInterfaceString(IS_Loading_formats___))
		dvSearch = EriRes.initSubstances(dgSearch)
		' A click in a cell hands the input to the column's text box, so the second click of a
		' double-click and the keys after it arrive there instead of at the grid.
		Dim dtg As DataGridTextBoxColumn
		For Each dtg In dgSearch.TableStyles(0).GridColumnStyles
			AddHandler dtg.TextBox.MouseDown, AddressOf dgSearch_MouseDown
			AddHandler dtg.TextBox.KeyUp, AddressOf dgSearch_KeyUp
			AddHandler dtg.TextBox.PreviewKeyDown, AddressOf dgSearchTextBox_PreviewKeyDown
		Next
		dvSearch.AllowEdit = False
		dvSearch.AllowNew = False
		
		setStatus(Language.getInterfaceString(IS_Loading_Strings___))
		
		EriRes.loadSentences(True)
		setStatus(Language.getInterfaceString(IS_Loading_Substances___))
		EriRes.loadSubstances()
		dgSearch.DataSource = dvSearch
		setStatus("Enabling Interface...")
		m_isDataLoaded = True
		
		btnSearch.Enabled = True
		' Timer1_Tick disables the form once it is shown, and it is enabled only here, once the
		' data is loaded.
		Me.Enabled = True
		
	End Sub
	
	Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
		Dim f As New FormAbout
		f.ShowDialog()
		f.Dispose()
	End Sub
	
	Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
		Me.Close()
		Application.Exit()
	End Sub
	
	Private Sub showDisclaimer()
		Dim f As New FormDisclaimer
		f.ShowDialog()
		f.Dispose()
	End Sub
	
	Private Sub mnuDisclaimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisclaimer.Click
		showDisclaimer()
	End Sub
	
	Private Sub initLanguages()
		Dim sList() As String
		Dim x As Int32
		
		sList = Language.interfaceList()
		If sList.Length > 1 Then
			ReDim mnuILanguage(sList.Length - 1)
			For x = 0 To sList.Length - 1
				mnuILanguage(x) = New MenuItem(sList(x), AddressOf iLangChange)
				If sList(x) = Language.interfaceLanguage.name Then
					mnuILanguage(x).Checked = True
				End If
			Next
			mnuInterfaceLanguage.MenuItems.AddRange(mnuILanguage)
		Else
			mnuInterfaceLanguage.Visible = False
		End If
		
		sList = Language.dataList()
		If sList.Length > 1 Then
			ReDim mnuDLanguage(sList.Length - 1)
			For x = 0 To sList.Length - 1
				mnuDLanguage(x) = New MenuItem(sList(x), AddressOf dLangChange)
				If sList(x) = Language.dataLanguage.name Then
					mnuDLanguage(x).Checked = True
				End If
			Next
			mnuDataLanguage.MenuItems.AddRange(mnuDLanguage)
		Else
			mnuDataLanguage.Visible = False
		End If
		
		' A submenu is hidden when it offers only one language, and the Language menu is hidden
		' when both submenus are.
		If Not (mnuDataLanguage.Visible Or mnuInterfaceLanguage.Visible) Then
			mnuLanguage.Visible = False
		End If
	End Sub
	
	Private Sub iLangChange(ByVal sender As Object, ByVal e As System.EventArgs)
		' Late-bound under Option Strict Off, so sender must expose Text, as the menu items do.
		Dim ilangName As String = sender.Text
		Dim x As Int32
		If Not Language.setInterfaceLanguage(ilangName) Then Exit Sub
		' The checkmark follows the name Language reports after the switch, not the clicked text.
		ilangName = Language.interfaceLanguage.name
		Utils.saveSetting("interfaceLanguage", ilangName)
		For x = 0 To mnuILanguage.Length - 1
			mnuILanguage(x).Checked = (mnuILanguage(x).Text = ilangName)
		Next
		' Both forms stay disabled while their texts are rebuilt, so no input arrives halfway
		' through.
		Me.Enabled = False
		m_FormCard.Enabled = False
		updateInterface()
		m_FormCard.updateInterface()
		m_FormCard.Enabled = True
		Me.Enabled = True
		
	End Sub
	
	Private Sub dLangChange(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim dlangName As String = sender.Text
		Dim x As Int32
		If Not Language.setDataLanguage(dlangName) Then Exit Sub
		dlangName = Language.dataLanguage.name
		
		For x = 0 To mnuDLanguage.Length - 1
			mnuDLanguage(x).Checked = (mnuDLanguage(x).Text = dlangName)
		Next
		
		Utils.saveSetting("dataLanguage", dlangName)
		
		Me.Enabled = False
		' The name list is refilled in the new data language, so the old text is cleared first.
		' Sentences and substances reload before the card is refreshed from them.
		cbName.Text = String.Empty
		m_FormCard.Enabled = False
		setStatus(Language.getInterfaceString(IS_Loading_Titles_list___))
		
		EriRes.initTitleCombo(cbName.Items)
		
		setStatus(Language.getInterfaceString(IS_Loading_Strings___))
		EriRes.loadSentences(False)
		setStatus(Language.getInterfaceString(IS_Loading_Substances___))
		EriRes.reloadSubstances()
		setStatus(Language.getInterfaceString(IS_Ready))
		
		' The open card is rebuilt only after the substances have reloaded, so it shows the new
		' data language.
		m_FormCard.updateCard()
		m_FormCard.Enabled = True
		Me.Enabled = True
	End Sub
	
	Private Sub clearFoundSubstances()
		dgSearch.Visible = False
		dgSearch.Enabled = False
		m_lastSearchString = String.Empty
		setStatus(Language.getInterfaceString(IS_Ready))
	End Sub
	
	Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
		doReset()
	End Sub
	
	Private Sub doReset()
		cbName.Text = ""
		cbNumber.Text = ""
		cbHIN.Text = ""
		cbLabel.Text = ""
		cbERIC.Text = ""
		clearFoundSubstances()
	End Sub
	
	Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
		doSearch()
	End Sub
	
	Private Sub doSearch()
		Dim nm, op, rowFilterCriteria, t As String
		Dim sRowFilter As System.Text.StringBuilder
		Dim foundRecords As Int32
		
		' Enter in any combo box also reaches doSearch, so this guard stops a search before
		' initDataCont has finished.
		If Not m_isDataLoaded Then
			clearFoundSubstances()
			setStatus(Language.getInterfaceString(IS_Please_wait_while_data_loads))
			Exit Sub
		End If
		
		If rbAny.Checked Then
			op = " or "
		Else
			op = " and "
		End If
		sRowFilter = New Text.StringBuilder(50) 'to optimize a bit the string building
		If cbERIC.Text <> "" Then
			' The operator goes only between criteria, so the first criterion never gets one.
			' rbAny joins criteria with "or", otherwise with "and".
			If sRowFilter.Length > 0 Then
				sRowFilter.Append(op)
			End If
			' Single quotes are doubled so the text stays one literal inside the filter, e.g. O'X
			' becomes 'O''X'.
			sRowFilter.Append("r='").Append(Replace(cbERIC.Text, "'", "''")).Append("'")
		End If
		
		If cbLabel.Text <> "" Then
			If sRowFilter.Length > 0 Then
				sRowFilter.Append(op)
			End If
			sRowFilter.Append("l='").Append(Replace(cbLabel.Text, "'", "''")).Append("'")
		End If
		
		If cbHIN.Text <> "" Then
			If sRowFilter.Length > 0 Then
				sRowFilter.Append(op)
			End If
			sRowFilter.Append("h='").Append(Replace(cbHIN.Text, "'", "''")).Append("'")
		End If
		
		If cbNumber.Text <> "" Then
			Dim i As Int32 = 0
			Try
				i = Int32.Parse(Trim(cbNumber.Text))
			Catch ex As Exception
				clearFoundSubstances()
				MsgBox(Language.getInterfaceString(IS_Only_integer_can_be_used_as_UN_Number_), MsgBoxStyle.Exclamation, "LandaNex")
				btnSearch.Focus()
				Exit Sub
			End Try
			If i <> 0 Then
				If sRowFilter.Length > 0 Then
					sRowFilter.Append(op)
				End If
				' The UN number is zero-padded to four digits, so "79" and "0079" both give
				' n='0079'. A value of 0 adds no criterion at all.
				sRowFilter.Append("n='").Append(Format(i, "0000")).Append("'")
			End If
		End If
		
		nm = cbName.Text
		If nm <> "" Then
			If sRowFilter.Length > 0 Then
				sRowFilter.Append(op)
			End If
			rowFilterCriteria = nm
			' A name picked from the list is matched exactly on t. Typed text is trimmed and
			' matched as a prefix on tz, after replacement when the data language asks for it.
			If cbName.SelectedIndex >= 0 Then
				rowFilterCriteria = Replace(rowFilterCriteria, "'", "''")
				sRowFilter.Append("t='").Append(rowFilterCriteria).Append("'")
			Else
				rowFilterCriteria = Replace(Trim(rowFilterCriteria), "'", "''")
				
				t = ""
				' A wildcard is rejected only after the first character, because a trailing "*" is
				' always appended below and a wildcard in the middle of a LIKE pattern is not
				' accepted by the DataView filter syntax. A leading "*" or "%" passes and turns
				' the prefix match into a contains match, e.g. "*ACID" becomes tz like '*ACID*'.
				If InStrRev(rowFilterCriteria, "*") > 1 Then
					t = Language.getInterfaceString(IS_Wildcard_ast_can_be_used_only_as_first_character_in_Substance_name_)
				ElseIf InStrRev(rowFilterCriteria, "%") > 1 Then
					t = Language.getInterfaceString(IS_Wildcard_perc_can_be_used_only_as_first_character_in_Substance_name_)
				End If
				If t.Length > 0 Then
					clearFoundSubstances()
					MsgBox(t, MsgBoxStyle.Exclamation, "LandaNex")
					Exit Sub
				End If
				
				If Language.dataLanguage.isUseReplacementSearch Then
					rowFilterCriteria = EriRes.getSearchWithReplacement(rowFilterCriteria)
				End If
				sRowFilter.Append("tz like '").Append(rowFilterCriteria).Append("*'")
			End If
		End If
		
		rowFilterCriteria = sRowFilter.ToString()
		
		If rowFilterCriteria.Length = 0 Then
			clearFoundSubstances()
			setStatus(Language.getInterfaceString(IS_Please_select_at_least_one_search_criteria))
			Exit Sub
		End If
		
		' An identical filter string skips refiltering and only refreshes the status.
		' clearFoundSubstances empties m_lastSearchString, so a reset or failed search always
		' forces a new filter.
		If rowFilterCriteria = m_lastSearchString Then
			If dgSearch.Visible Then dgSearch.Focus()
			setStatus(getRecordsCountMessage(dvSearch.Count))
			Exit Sub
		End If
		
		foundRecords = 0
		Cursor.Current = Cursors.WaitCursor
		
		' Mono's grid does not always follow a new filter, so the view is bound to it anew. It is unbound
		' while the filter changes: a grid bound to no rows fails to move its current cell when rows come
		' back, and then ignores every later move. Mono would leave the text box that a click opened in a
		' cell on the screen with its old text, so the boxes are hidden first.
		For Each dtg As DataGridTextBoxColumn In dgSearch.TableStyles(0).GridColumnStyles
			dtg.TextBox.Hide()
		Next
		dgSearch.DataSource = Nothing
		Try
			dvSearch.RowFilter = rowFilterCriteria
		Catch ex As Exception
			' The view keeps a filter that failed, and would take the same one again without a check.
			dvSearch.RowFilter = String.Empty
			clearFoundSubstances()
			MsgBox("frmMain.doSearch " & ex.ToString)
			Exit Sub
		End Try
		dgSearch.DataSource = dvSearch
		m_lastSearchString = rowFilterCriteria
		
		foundRecords = dvSearch.Count
		If foundRecords > 0 Then
			setStatus(getRecordsCountMessage(dvSearch.Count))
			If Not dgSearch.Visible Then
				dgSearch.Visible = True
				dgSearch.Enabled = True
			End If
			resizeDgSearchGrid()
			dgSearch.Focus()
		Else
			dgSearch.Visible = False
			setStatus(getRecordsCountMessage(dvSearch.Count))
		End If
		
		'restore the name string
		cbName.Text = nm
		Cursor.Current = Cursors.Default
	End Sub
	
	Private Function getRecordsCountMessage(ByVal num As Int32) As String
		Select Case num
			Case 0
				Return Language.getInterfaceString(IS_No_substances_matched_your_criteria_have_been_found)
			Case 1
				Return Language.getInterfaceString(IS_1_Record_found)
			Case Else
				' "%%" in the template is replaced by the count, e.g. 12 gives "12" in its place.
				Return Language.getInterfaceString(IS____substances_found).Replace("%%", num.ToString)
		End Select
	End Function
	
	Private Sub resizeDgSearchGrid()
		Dim j, trColumn As Int32
		Dim dtg As DataGridTextBoxColumn
		If Not dgSearch.Visible Then Exit Sub
		j = 0
		
		If dgSearch.TableStyles.Count = 0 Then Exit Sub
		
		For Each dtg In dgSearch.TableStyles(0).GridColumnStyles
			If dtg.MappingName = "tr" Then
				trColumn = dgSearch.TableStyles(0).GridColumnStyles.IndexOf(dtg)
			Else
				j += dtg.Width
			End If
		Next
		
		If dvSearch.Count > dgSearch.VisibleRowCount Then j += 12
		
		' The tr column takes the width left over by the other columns, 12 more when rows overflow
		' the visible area, and never less than 100. With a grid 789 wide, other columns totalling
		' 400 and no overflow: 789 - 400 - 23 = 366.
		j = dgSearch.Width - j - 23
		If j < 100 Then j = 100
		dgSearch.TableStyles(0).GridColumnStyles(trColumn).Width = j
	End Sub
	
	Private Sub dgSearch_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSearch.Resize
		resizeDgSearchGrid()
	End Sub
	
	Private Sub setStatus(ByVal message As String)
		sbp.Text = message
	End Sub
    Friend Sub updateInterface()
        updateControlsText(Me)
        mnuAbout.Text = Language.getInterfaceString(IS_About_)
        mnuDataLanguage.Text = Language.getInterfaceString(IS_Data_language)
        mnuDisclaimer.Text = Language.getInterfaceString(IS_Disclaimer)
        mnuExit.Text = Language.getInterfaceString(IS_Exit)
        mnuFile.Text = Language.getInterfaceString(IS_File)
        mnuHelp.Text = Language.getInterfaceString(IS_Help)
        mnuInterfaceLanguage.Text = Language.getInterfaceString(IS_Interface_language)
        mnuLanguage.Text = Language.getInterfaceString(IS_Language)
        mnuPrint.Text = Language.getInterfaceString(IS_Print___)
        mnuPrintSetup.Text = Language.getInterfaceString(IS_Print_Setup___)
        mnuUpdates.Text = Language.getInterfaceString(IS_Update_Database)

        ' Header texts are looked up by column mapping name. Columns not listed keep their text.
        If dgSearch.TableStyles.Count > 0 Then
            Dim e As IEnumerator = dgSearch.TableStyles(0).GridColumnStyles.GetEnumerator()
            While e.MoveNext()
                Dim dtg As DataGridTextBoxColumn = e.Current
                Dim headerStringId As Int32 = 0
                Select Case dtg.MappingName
                    Case "n" : headerStringId = IS_UN_Number
                    Case "tr" : headerStringId = IS_Substance_Name
                    Case "h" : headerStringId = IS_HIN
                    Case "l" : headerStringId = IS_ADR_Label
                    Case "ac" : headerStringId = IS_ADR_Classification
                    Case "r" : headerStringId = IS_ERIC
                    Case "d" : headerStringId = IS_Default
                    Case Else : headerStringId = 0
                End Select
                If headerStringId > 0 Then dtg.HeaderText = Language.getInterfaceString(headerStringId)
            End While
            'reload standard expression
            EriRes.reloadDefaultString()
        End If
        If dgSearch.Visible Then
            dgSearch.Refresh()
            setStatus(getRecordsCountMessage(dvSearch.Count))
        Else
            setStatus(Language.getInterfaceString(IS_Ready))
        End If

        cbName.Text = String.Empty
        
    End Sub
	
	Private Sub updateControlsText(ByVal ctrl As Control)
		Dim c As Control
		' Tag holds the interface string index. Untagged controls are recursed into only when they
		' are a Form or a Panel, so controls inside other containers keep their text.
		If ctrl.Tag <> String.Empty Then
			ctrl.Text = Language.getInterfaceString(CType(ctrl.Tag, Integer))
			' The tooltip is set when the control reaches past its parent's right edge.
			If (Not ctrl.Parent Is Nothing) AndAlso (ctrl.Parent.Width < (ctrl.Width + ctrl.Left)) Then
				'text is clipped, set the tooltip
				tTip.SetToolTip(ctrl, ctrl.Text)
			Else
				tTip.SetToolTip(ctrl, String.Empty)
			End If
		ElseIf TypeOf (ctrl) Is Form OrElse TypeOf (ctrl) Is Panel Then
			For Each c In ctrl.Controls
				updateControlsText(c)
			Next
		End If
	End Sub
	
	Private Sub dgSearch_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSearch.DoubleClick
		showCard()
	End Sub
	
	Private Sub dgSearch_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSearch.GotFocus
		On Error Resume Next
		Dim rn As Int32 = dgSearch.CurrentCell.RowNumber
		' Focus always lands on the first column of the current row.
		dgSearch.CurrentCell = New DataGridCell(rn, 0)
		dgSearch.Select(0)
	End Sub
	
	Private Sub dgSearch_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgSearch.MouseMove
		Dim ht As DataGrid.HitTestInfo
		Dim s, tipText As String
		
		tipText = String.Empty
		ht = dgSearch.HitTest(e.X, e.Y)
		
		On Error Resume Next
		If ht.Type = DataGrid.HitTestType.Cell Then
			' The cell text is set on lblTest with the grid's font, and its width is compared with
			' the column width. Only text wider than its column gets a tooltip.
			s = dvSearch.Item(ht.Row).Item(dgSearch.TableStyles(0).GridColumnStyles(ht.Column).MappingName)
			With m_FormCard.lblTest
				.Font = dgSearch.Font
				.Text = s
				If .Width > dgSearch.TableStyles(0).GridColumnStyles(ht.Column).Width Then
					tipText = s
				End If
			End With
		ElseIf ht.Type = DataGrid.HitTestType.ColumnHeader AndAlso ht.Column >= 0 Then
			s = dgSearch.TableStyles(0).GridColumnStyles(ht.Column).HeaderText
			With m_FormCard.lblTest
				.Font = dgSearch.HeaderFont
				.Text = s
				If .Width > dgSearch.TableStyles(0).GridColumnStyles(ht.Column).Width Then
					tipText = s
				End If
			End With
		End If
		
		tTip.SetToolTip(dgSearch, tipText)
	End Sub
	
	Private Sub dgSearch_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSearch.CurrentCellChanged
		'avoid selecting a column
		dgSearch.Select(dgSearch.CurrentCell.RowNumber)
		' Column -1 leaves no single cell current, so the whole row stays highlighted.
		dgSearch.CurrentCell = New DataGridCell(dgSearch.CurrentCell.RowNumber, -1)
	End Sub
	
	Private Sub showCard()
		' The row number indexes the filtered view, not the underlying table.
		m_FormCard.dataRowView = dvSearch.Item(dgSearch.CurrentCell.RowNumber)
		m_FormCard.Visible = True
		m_FormCard.BringToFront()
	End Sub
	
	''' <summary>
	''' A second press on the same row within the double-click time opens its card. The first press
	''' lands on the grid, the second on the text box that the first one opened in the cell.
	''' </summary>
	Private Sub dgSearch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgSearch.MouseDown
		Dim cell As DataGridCell = dgSearch.CurrentCell
		If sender Is dgSearch Then
			Dim ht As DataGrid.HitTestInfo = dgSearch.HitTest(e.X, e.Y)
			If ht.Type <> DataGrid.HitTestType.Cell Then Exit Sub
			cell = New DataGridCell(ht.Row, ht.Column)
		End If
		If cell.RowNumber = m_dgSearchFirstClickCell.RowNumber AndAlso Environment.TickCount - m_dgSearchFirstClickTime <= SystemInformation.DoubleClickTime Then
			m_dgSearchFirstClickTime = 0
			showCard()
		Else
			m_dgSearchFirstClickTime = Environment.TickCount
			m_dgSearchFirstClickCell = cell
		End If
	End Sub
	
	Private Sub dgSearch_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgSearch.KeyUp
		If Not dgSearch.Visible Then Exit Sub

		Select Case e.KeyCode
			Case Keys.Return
				showCard()
			Case Keys.Tab
				' Tab moves focus forward and Shift+Tab moves it backward.
				Me.GetNextControl(dgSearch, Not e.Shift).Focus()
			Case Else
				dgSearch.Select(dgSearch.CurrentCell.RowNumber)
		End Select
	End Sub
	
	''' <summary>
	''' Mono's grid takes Return and Escape from the cell's text box before the box raises KeyDown or
	''' KeyUp or the form sees them, so as the key goes down Return is handed on to dgSearch_KeyUp and
	''' Escape presses the form's cancel button, New Search.
	''' </summary>
	Private Sub dgSearchTextBox_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
		If e.KeyCode = Keys.Return Then dgSearch_KeyUp(sender, New KeyEventArgs(e.KeyData))
		If e.KeyData = Keys.Escape Then
			Me.CancelButton.PerformClick()
			' Mono leaves the focus in the hidden grid, where no key reaches a field.
			cbName.Focus()
		End If
	End Sub
	
	Private Sub dgSearch_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgSearch.LostFocus
		On Error Resume Next
		dgSearch.UnSelect(dgSearch.CurrentCell.RowNumber)
	End Sub
	
	''' <summary>
	''' Loading is split over two timer ticks. Timer1 fills the combos and starts Timer2, which
	''' loads the substances, so the window and status bar can update between stages while the form
	''' stays disabled.
	''' </summary>
	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		Timer1.Enabled = False
		' Disabled here rather than in the designer: under Mono the controls of a form created
		' disabled never take mouse input, even after the form is enabled.
		Me.Enabled = False
		setStatus(Language.getInterfaceString(IS_Loading_Controls___))
		initData()
	End Sub
	
	Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
		Timer2.Enabled = False
		setStatus(Language.getInterfaceString(IS_Loading_Substances___))
		initDataCont()
		setStatus(Language.getInterfaceString(IS_Ready))
    End Sub
	
	Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
		Dim selected As FormPrintSelect
		Dim printdoc, ok As Boolean
		Dim o As FormPrintSelect.OPT_ORDER
		Dim m As FormPrintSelect.OPT_PRINT
		Dim preview As PrintPreviewDialog
		ok = False
		selected = New FormPrintSelect
		
		With selected
			.haveSelected = dgSearch.Visible
			If .ShowDialog() = DialogResult.OK Then
				ok = True
				printdoc = .doPrint
				m = .optPrint
				o = .optOrder
			End If
			.Dispose()
		End With
		
		If Not ok Then Exit Sub
		
		'global multilingual print settings init
		PrintUtils.initPrint(m, o, IIf(dgSearch.Visible, m_lastSearchString, String.Empty))
		
		'doPrint determines if the window is displayed or not
		Try
			' Mono's preview leaves its own controller on the document, and the printer and the
			' next preview would both use it, so each print starts from the standard one.
			pDoc.PrintController = New System.Drawing.Printing.StandardPrintController
			If printdoc Then
				pDoc.Print()
			Else
				'print preview
				preview = New PrintPreviewDialog
				With preview
					.Document = pDoc
					.MinimumSize = New Size(400, 300)
					.Icon = New FormUtil().Icon
					.Text = Language.getInterfaceString(IS_Prinodor_LandaNex_Offline___Print_Preview)
					.Name = "PrintPreviewDialog"
					' Manual, or showing the dialog moves it away from its saved place.
					.StartPosition = FormStartPosition.Manual
					Utils.loadForm(preview)
					.ShowDialog()
					Utils.saveForm(preview)
					.Dispose()
				End With
			End If
			
		Catch exc As System.ComponentModel.Win32Exception
			If exc.ErrorCode = -2147467259 Then
				'User clicked 'cancel' don't show an error dialog
			Else
				MsgBox("Error during the print operation: " & vbCrLf & exc.Message, MsgBoxStyle.Exclamation, "Error")
			End If
			
			
		Catch exc As System.Drawing.Printing.InvalidPrinterException
			MsgBox("Error, Can't access printer!" & vbCrLf &
			"Please check if you have printer installed", MsgBoxStyle.Exclamation, "Error")
		Catch exc As Exception
			MsgBox("Error during the print operation: " & vbCrLf & exc.Message, MsgBoxStyle.Exclamation, "Error")
		End Try
	End Sub
	
	Private Sub mnuPrintSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintSetup.Click
		printSetup()
	End Sub
	
	Friend Sub printSetup()
		Dim psd As PageSetupDialog
		Dim bMetric As Boolean
		psd = New PageSetupDialog
		With psd
			'check if control panel preferences is different that theregion one for measurement system
			.Document = pDoc
			Try
				' An iMeasure value of "1" is taken as non-metric, and any other value as metric.
				If CStr(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Control Panel").OpenSubKey("International").GetValue("iMeasure")) = "1" Then
					bMetric = False
				Else
					bMetric = True
				End If
			Catch exc As Exception
				'RegionInfo is a little buggy and always return metric=true
				'we use only for this motive
				bMetric = System.Globalization.RegionInfo.CurrentRegion.IsMetric
			End Try
			' Only the Windows dialog misreads the margins; Mono's dialog converts them itself.
			If Environment.OSVersion.Platform <> PlatformID.Win32NT Then bMetric = False
			
			' Margins are held in hundredths of an inch, but on metric systems the Windows dialog reads
			' them as tenths of a millimetre, so they are scaled before showing: 100 (one inch)
			' becomes 254, shown as 25.4 mm. Unless the dialog ends with OK, they are scaled back below.
			If bMetric Then
				'convert to mm.
				.PageSettings.Margins.Top *= 2.54
				.PageSettings.Margins.Bottom *= 2.54
				.PageSettings.Margins.Left *= 2.54
				.PageSettings.Margins.Right *= 2.54
			End If
			
			Try
				If .ShowDialog() = DialogResult.OK Then
					pDoc.DefaultPageSettings = .PageSettings
					Utils.saveMargins("pdoc", pDoc.DefaultPageSettings.Margins)
					' The dialog has set the margins, so they are not scaled back.
					bMetric = False
				End If
				
			Catch exc As System.ComponentModel.Win32Exception
				If exc.ErrorCode = -2147467259 Then
					'User clicked 'cancel' don't show an error dialog
				Else
					MsgBox("Error during the print operation: " & vbCrLf & exc.Message, MsgBoxStyle.Exclamation, "Error")
				End If
			Catch exc As System.Drawing.Printing.InvalidPrinterException
				MsgBox("Error, Can't access printer!" & vbCrLf &
				"Please check if you have printer installed", MsgBoxStyle.Exclamation, "Error")
				
			Catch exc As Exception
				MsgBox("Error during the print operation: " & vbCrLf & exc.Message, MsgBoxStyle.Exclamation, "Error")
			Finally
				' Also when the dialog could not be shown, e.g. with no printer installed.
				If bMetric Then
					'convert back in 1/100 per inch
					.PageSettings.Margins.Top /= 2.54
					.PageSettings.Margins.Bottom /= 2.54
					.PageSettings.Margins.Left /= 2.54
					.PageSettings.Margins.Right /= 2.54
				End If
			End Try
		End With
		psd.Dispose()
	End Sub
	
	Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim s As String
		
		s = Utils.getSetting("dataLanguage")
		If s <> Nothing Then Language.setDataLanguage(s)
		s = Utils.getSetting("interfaceLanguage")
		If s <> Nothing Then Language.setInterfaceLanguage(s)
		
		' The designer texts are English, so translation is needed only for other languages. The
		' saved languages must be set before initLanguages, which places the checkmarks from them.
		If Not Language.interfaceLanguage Is Language.ENGLISH Then updateInterface()
		
		initLanguages()
		
		Utils.loadForm(Me)
		
		Utils.loadMargins("pdoc", pDoc.DefaultPageSettings.Margins)
	End Sub

	Private Sub FormMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		Utils.saveForm(Me)
		' The card form is closed together with the main form.
		m_FormCard.Close()
	End Sub
	
	Private Sub pDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pDoc.PrintPage
		PrintUtils.printPage(e)
	End Sub
	
	Private Sub pDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pDoc.BeginPrint
		PrintUtils.beginPrint(pDoc.DefaultPageSettings)
	End Sub

	Private Sub cbName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbName.TextChanged
		Diagnostics.Debug.Write(cbName.Text)
	End Sub

    Private Sub cb_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbNumber.KeyUp, cbLabel.KeyUp, cbName.KeyUp, cbHIN.KeyUp, cbERIC.KeyUp, rbAny.KeyUp, rbAll.KeyUp
        If (e.KeyCode = Keys.Enter) Then
            e.Handled = True
            doSearch()
        End If
    End Sub
End Class
