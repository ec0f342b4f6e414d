' Shared helpers for the interface and for per-user persistence. They translate control captions
' through the numbers in their Tag, build a formatted card in a RichTextBox from a data row and a
' resource list, read text from an embedded zip archive, and keep form bounds and print margins
' under one registry key. Card building runs initCard, then makeHeaderLine once per field, then
' initEri. Each step writes at the caret by setting selection formatting and then assigning
' SelectedText, so call order is output order. The registry helpers swallow any exception, so a
' failure shows up only as a missing value.
Imports System.IO
Imports System.Text

Module Utils

#Region "Constants"
	Friend Const AssemblyPrefix As String = "LandaNex"
	Friend Const versionID As String = "1"

	''' <summary>
	''' Used as the password of the embedded archive in getDataContent.
	''' </summary>
	Friend Const zap As String = "Ds1RGk3rd"

	''' <summary>
	''' All values from saveSetting sit directly under this one subkey of rk, with dotted suffixes
	''' such as ".left" acting as sections.
	''' </summary>
	Private Const REG_PATH As String = "SOFTWARE\\Garmerex Automatisering B.V.\\Landanex.NET\\3.0"

#End Region

#Region "Variables"
	Private assmbl As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
	Private rk As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser

#End Region

#Region "Methods"
	''' <summary>
	''' When True, the card headings that initEri draws are black instead of DarkBlue or Red.
	''' </summary>
	Friend blackWhiteCard As Boolean = True

	''' <summary>
	''' Walks the control tree depth-first. A control whose Tag is not the empty string gets its
	''' Text replaced by the interface string numbered by that Tag, so a non-numeric Tag makes CInt
	''' throw.
	''' </summary>
	Friend Sub translateControls(ByVal ctrl As Control)
		If ctrl.Tag <> String.Empty Then
			ctrl.Text = Language.getInterfaceString(CInt(ctrl.Tag))
		End If
		Dim item As Control
		For Each item In ctrl.Controls
			translateControls(item)
		Next
	End Sub

	Friend Sub initCard(ByRef rtbCard As RichTextBox, ByRef drv As DataRowView)

		With rtbCard
			Dim i As Integer = 0

			' lblTest serves only for measuring. Each label caption is put in it, in the card's
			' bold font, and i keeps the largest resulting Width, so the value column can start
			' past the widest label.
			With FormMain.mainform.m_FormCard.lblTest
				.Font = New Font(rtbCard.Font, FontStyle.Bold)
				.Text = EriRes.getString("_Substance")
				If i < .Width Then i = .Width
				.Text = EriRes.getString("_UNNumber")
				If i < .Width Then i = .Width
				.Text = EriRes.getString("_HIN")
				If i < .Width Then i = .Width
				.Text = EriRes.getString("_ADRLabel")
				If i < .Width Then i = .Width
				.Text = EriRes.getString("_ADRClass")
				If i < .Width Then i = .Width
				.Text = EriRes.getString("_CC")
				If i < .Width Then i = .Width
				.Text = EriRes.getString("_PG")
				If i < .Width Then i = .Width
				.Text = EriRes.getString("_ERIC")
				If i < .Width Then i = .Width
				.Text = EriRes.getString("_Default")
				If i < .Width Then i = .Width
			End With
			With rtbCard
				.Text = String.Empty
				' The tab stop and the hanging indent line up the values and their wrapped lines.
				' For example, a widest label of 80 gives a tab at 100 and continuation lines at 5
				' + 95 = 100.
				.SelectionTabs = New Integer() {i + 20}
				.SelectionIndent = 5
				.SelectionRightIndent = 5
				.SelectionHangingIndent = i + 15
				makeHeaderLine(EriRes.getString("_Substance"), CType(drv.Item("t"), String), rtbCard)
				makeHeaderLine(EriRes.getString("_UNNumber"), CType(drv.Item("n"), String), rtbCard)
				makeHeaderLine(EriRes.getString("_HIN"), CType(drv.Item("h"), String), rtbCard)
				makeHeaderLine(EriRes.getString("_ADRLabel"), CType(drv.Item("l"), String), rtbCard)
				makeHeaderLine(EriRes.getString("_ADRClass"), CType(drv.Item("ac"), String), rtbCard)
				makeHeaderLine(EriRes.getString("_CC"), CType(drv.Item("cc"), String), rtbCard)
				makeHeaderLine(EriRes.getString("_PG"), CType(drv.Item("pg"), String), rtbCard)
				makeHeaderLine(EriRes.getString("_ERIC"), CType(drv.Item("r"), String), rtbCard)
				' The default row shows the _Default1 text only when column d has content;
				' otherwise its value stays empty.
				makeHeaderLine(EriRes.getString("_Default"), CType(IIf((Len(drv.Item("d")) > 0), EriRes.getString("_Default1"), String.Empty), String), rtbCard)
				.SelectedText = vbCrLf
			End With
			' Appends the emergency section for the row's r code below the header block.
			initEri(CType(drv.Item("r"), String), rtbCard, False)
		End With
	End Sub

	''' <summary>
	''' Writes one "label&lt;TAB&gt;value" line at the caret, with the label bold and the value in
	''' the base font; both are trimmed first.
	''' </summary>
	Private Sub makeHeaderLine(ByVal col1 As String, ByVal col2 As String, ByRef rtbCard As RichTextBox)
		col1 = Trim(col1)
		col2 = Trim(col2)
		With rtbCard

			.SelectionFont = New Font(.Font, FontStyle.Bold)
			.SelectedText = col1
			.SelectionFont = .Font
			.SelectedText = vbTab & col2 & vbCrLf
		End With

	End Sub

	''' <summary>
	''' The resource named by eric holds a comma-separated list of further keys, and each key
	''' becomes one paragraph. Entries shorter than three characters, or whose text is empty, are
	''' skipped. A key starting with T becomes a centred bold title followed by an extra line. A key
	''' ending in "00" becomes a bold paragraph preceded by a blank line. Any other key becomes a
	''' bullet indented 18. So "T01,A100,A101" gives a title, a heading and one bullet.
	''' </summary>
	Private Sub initEri(ByVal eric As String, ByRef rtbCard As RichTextBox, ByVal cardOnly As Boolean)
		With rtbCard
			.SelectionIndent = 5
			.SelectionRightIndent = 5
			.SelectionHangingIndent = 0

			.SelectionFont = New Font(.Font.FontFamily, .Font.Size + 2, FontStyle.Bold)
			.SelectionColor = CType(IIf(blackWhiteCard, Color.Black, Color.DarkBlue), Color)
			.SelectionAlignment = HorizontalAlignment.Center
			.SelectedText = EriRes.getString("_ERI") & vbCrLf & vbCrLf

			.SelectionColor = Color.Black
			.SelectionFont = .Font
			.SelectionAlignment = HorizontalAlignment.Left

			Dim content As String = EriRes.getString(eric)
			Dim contentArray() As String = Split(content, ",")
			Dim i As Integer
			Dim temp As String
			Dim tempLang As String

			For i = 0 To contentArray.Length - 1
				temp = contentArray(i)
				If temp.Length < 3 Then Continue For
				tempLang = EriRes.getString(temp)
				If tempLang = String.Empty Then Continue For
				If temp(0) = "T"c Then
					.SelectionFont = New Font(.Font, FontStyle.Bold)
					.SelectionColor = CType(IIf(blackWhiteCard, Color.Black, Color.Red), Color)
					.SelectionAlignment = HorizontalAlignment.Center
					.SelectionHangingIndent = 0
					tempLang = tempLang & vbCrLf

				ElseIf Right(temp, 2) = "00" Then
					.SelectionHangingIndent = 15
					.SelectionFont = New Font(.Font, FontStyle.Bold)
					tempLang = vbCrLf & tempLang
				Else

					.SelectionBullet = True
					.SelectionIndent = 18
					.SelectionHangingIndent = 10
				End If
				.SelectedText = tempLang & vbCrLf
				' Colour, indent, bullet, font and alignment go back to the base style after each
				' entry. The hanging indent stays as the branch left it.
				.SelectionColor = Color.Black
				.SelectionIndent = 5
				.SelectionBullet = False
				.SelectionFont = .Font
				.SelectionAlignment = HorizontalAlignment.Left
			Next
		End With

	End Sub

	''' <summary>
	''' Opens the key for writing, creating it when missing, and stores val as a string value.
	''' </summary>
	Friend Sub saveSetting(ByVal name As String, ByVal val As String)
		Try

			Dim oKey As Microsoft.Win32.RegistryKey
			oKey = rk.OpenSubKey(REG_PATH, True)
			If oKey Is Nothing Then oKey = rk.CreateSubKey(REG_PATH)

			oKey.SetValue(name, val)
			oKey.Close()

		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' DeleteValue is called with throwOnMissing False, so removing a value that is absent is not
	''' an error.
	''' </summary>
	Friend Sub deleteSetting(ByVal name As String)
		Try
			Dim oKey As Microsoft.Win32.RegistryKey
			oKey = rk.OpenSubKey(REG_PATH, True)
			If Not oKey Is Nothing Then oKey.DeleteValue(name, False)
			oKey.Close()
		Catch ex As Exception

		End Try
	End Sub
	''' <summary>
	''' Any exception while reading also ends in the final Return Nothing.
	''' </summary>
	Friend Function getSetting(ByVal name As String) As String
		Try

			Dim oKey As Microsoft.Win32.RegistryKey
			oKey = rk.OpenSubKey(REG_PATH, True)
			If oKey Is Nothing Then Return Nothing
			' Callers get Nothing both for a missing key and for a missing value.
			Dim ret As String = CStr(oKey.GetValue(name))
			oKey.Close()
			Return ret

		Catch ex As Exception

		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Without a Language, the named entry is read from the embedded data archive; with one, the
	''' text comes from lang.getContent.
	''' </summary>
	Friend Function getStringReader(ByRef name As String, Optional ByRef lang As Language = Nothing) As StringReader
		If lang Is Nothing Then
			Return New StringReader(getDataContent(name))
		Else
			Return New StringReader(lang.getContent(name))
		End If

	End Function

	''' <summary>
	''' Opens the embedded data.elf resource as a password-protected zip and reads the named entry
	''' fully as text through a default StreamReader.
	''' </summary>
	Private Function getDataContent(ByVal name As String) As String
		Dim objZipFile As ICSharpCode.SharpZipLib.Zip.ZipFile
		objZipFile = New ICSharpCode.SharpZipLib.Zip.ZipFile(getResourceStream("data.elf"))
		Dim reader As StreamReader
		Dim str As String

		objZipFile.Password = zap
		Dim objEntry As ICSharpCode.SharpZipLib.Zip.ZipEntry

		objEntry = objZipFile.GetEntry(name)
		reader = New StreamReader(objZipFile.GetInputStream(objEntry))
		str = reader.ReadToEnd()

		reader.Close()
		objZipFile.Close()
		Return str
	End Function

	Friend Function getResourceStream(ByVal name As String) As Stream
		' Resource names get the "LandaNex." prefix, so "data.elf" is looked up as
		' "LandaNex.data.elf".
		Return assmbl.GetManifestResourceStream(AssemblyPrefix & "." & name)
	End Function

	''' <summary>
	''' Stores four values, named name.left, name.right, name.top and name.bottom.
	''' </summary>
	Friend Sub saveMargins(ByVal name As String, ByVal margins As Printing.Margins)
		With margins
			saveSetting(name & ".left", CStr(.Left))
			saveSetting(name & ".right", CStr(.Right))
			saveSetting(name & ".top", CStr(.Top))
			saveSetting(name & ".bottom", CStr(.Bottom))
		End With
	End Sub

	''' <summary>
	''' A margin is overwritten only when its value exists and is not negative, so the caller's
	''' defaults stay otherwise. A non-numeric value makes CInt throw, and nothing here catches it.
	''' </summary>
	Friend Sub loadMargins(ByVal name As String, ByRef margins As Printing.Margins)
		Dim i As Integer
		Dim s As String
		With margins
			s = getSetting(name & ".left")
			If Not s Is Nothing Then
				i = CInt(s)
				If i >= 0 Then .Left = i
			End If
			s = getSetting(name & ".right")
			If Not s Is Nothing Then
				i = CInt(s)
				If i >= 0 Then .Right = i
			End If
			s = getSetting(name & ".top")
			If Not s Is Nothing Then
				i = CInt(s)
				If i >= 0 Then .Top = i
			End If
			s = getSetting(name & ".bottom")
			If Not s Is Nothing Then
				i = CInt(s)
				If i >= 0 Then .Bottom = i
			End If
		End With
	End Sub

	''' <summary>
	''' The form's Name is the prefix. A maximized form stores only the flag, so the bounds from its
	''' last normal state remain. A minimized form clears the flag and keeps the old bounds.
	''' </summary>
	Friend Sub saveForm(ByVal frm As Form)
		Dim section As String = frm.Name
		Select Case frm.WindowState
			Case FormWindowState.Maximized
				saveSetting(section & ".maximized", "1")
			Case FormWindowState.Minimized
				deleteSetting(section & ".maximized")
			Case FormWindowState.Normal
				deleteSetting(section & ".maximized")
				saveSetting(section & ".left", CStr(frm.Left))
				saveSetting(section & ".width", CStr(frm.Width))
				saveSetting(section & ".top", CStr(frm.Top))
				saveSetting(section & ".height", CStr(frm.Height))
		End Select
	End Sub

	''' <summary>
	''' Left and top apply only from 0 up to 50 pixels short of the primary working area's edge.
	''' With a right edge of 1920, 1800 is applied and 1900 is ignored. Width and height apply
	''' unchecked, and the maximized state is set last.
	''' </summary>
	Friend Sub loadForm(ByVal frm As Form)
		Dim section As String = frm.Name
		Dim i As Integer
		Dim s As String
		s = getSetting(section & ".left")
		If Not s Is Nothing Then
			i = CInt(s)
			If i >= 0 AndAlso i < Screen.PrimaryScreen.WorkingArea.Right - 50 Then
				frm.Left = i
			End If
		End If
		s = getSetting(section & ".top")
		If Not s Is Nothing Then
			i = CInt(s)
			If i >= 0 AndAlso i < Screen.PrimaryScreen.WorkingArea.Bottom - 50 Then
				frm.Top = i
			End If
		End If
		s = getSetting(section & ".width")
		If Not s Is Nothing Then
			i = CInt(s)
			frm.Width = i
		End If
		s = getSetting(section & ".height")
		If Not s Is Nothing Then
			i = CInt(s)
			frm.Height = i
		End If
		s = getSetting(section & ".maximized")
		If Not s Is Nothing Then frm.WindowState = FormWindowState.Maximized
	End Sub
#End Region
End Module
