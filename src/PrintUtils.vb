' Lays out substance data on printed pages in three ways: a table with one row per substance,
' pages of response texts per distinct response code, or each substance's header block followed by
' its response texts. initPrint picks the mode, loads the rows or the list of distinct codes, and
' resets the resume position. beginPrint then builds the fonts and page bounds from the page
' settings. printPage is called once per page and draws until something no longer fits. It sets
' HasMorePages and keeps currentRowIndex and currentStringIndex in module fields so the next call
' resumes at the same row and text. splitString does the word wrapping for every drawn block by
' measuring text with the page Graphics.
#Region "Imports"

Imports System.Text
Imports System.Drawing.Printing.PrintPageEventArgs
Imports System.Data
Imports System.Drawing

#End Region

Module PrintUtils

  ''' <summary>
  ''' modeList prints the table from printDataView; modeEric prints the texts of each code in
  ''' eriList; modeSubst prints each row's header block and then the texts of that row's code.
  ''' </summary>
  Private Enum PRINT_MODE
    modeList
    modeEric
    modeSubst
  End Enum

#Region " Printing Parameters "

  ' mode
  Private printMode As PRINT_MODE

  ' status variables
  Private currentRowIndex As Integer
  ''' <summary>
  ''' Together with currentRowIndex, this is the point where the next page resumes: the row or code
  ''' index, and the index into eriStrings. A value of 0 means the header and title of the current
  ''' entry are still to be drawn.
  ''' </summary>
  Private currentStringIndex As Integer

  ' page data 
  Private eriStrings As String()
  ''' <summary>
  ''' Distinct response codes for modeEric, in the order of a view sorted by column "r". The page
  ''' for each one is looked up through getString.
  ''' </summary>
  Private eriList() As String

  ''' <summary>
  ''' The rows for modeList and modeSubst; initPrint sets it to Nothing in modeEric.
  ''' </summary>
  Private printDataView As DataView

  ' fonts
  Private fontText As Font
  Private fontTextBold As Font
  Private fontTextBig As Font
  ''' <summary>
  ''' Point size of the regular and bold fonts; fontTextBig uses this plus 2.
  ''' </summary>
  Private m_fontSize As Integer = 8

  ' Print Brushes
  Private brushText As New SolidBrush(CType(IIf(blackWhiteCard, Color.Black, SystemColors.WindowText), Color))
  ''' <summary>
  ''' These brushes are created once, when the module is first used, so the blackWhiteCard value at
  ''' that moment decides whether all three draw in black.
  ''' </summary>
  Private brushTextRed As New SolidBrush(CType(IIf(blackWhiteCard, Color.Black, Color.Red), Color))
  Private brushTextDarkBlue As New SolidBrush(CType(IIf(blackWhiteCard, Color.Black, Color.DarkBlue), Color))

  ' Text drawn in a layout rectangle is not clipped to it: under Mono a printer page reports an
  ' empty clip, and clipped text would not print at all.
  Private formatNoClip As New StringFormat(StringFormatFlags.NoClip)

  ' indents in the substance headers
  Private indentHeaderValue As Single = 120
  ''' <summary>
  ''' Offsets from pageLeft in hundredths of an inch: indent0 for "T" texts and the first line of
  ''' "00" texts, indent1 for the "*" marker, and indent2 for wrapped body text.
  ''' </summary>
  Private Const indent0 As Integer = 3
  Private Const indent1 As Integer = 15
  Private Const indent2 As Integer = 25

  ' page margins
  Private pageLeft As Integer
  ''' <summary>
  ''' The page bounds below are all set by beginPrint and read by every drawing routine.
  ''' </summary>
  Private pageTop As Integer
  Private pageRight As Integer
  Private pageBottom As Integer
  Private pageWidth As Integer
  Private pageHeight As Integer

  ' defaults
  Private default1 As String
  ''' <summary>
  ''' default1 is shown in the table's "d" column in place of any non-empty value.
  ''' </summary>
  Private default2 As String

#End Region

#Region " Substance Column Definitions "

  ' headers, sizes and positions of substance txt boxes
  Private substanceTableInfo As SubstanceTableColumnInfo() = { _
        New SubstanceTableColumnInfo("_UNNumber", 50, "n"), _
        New SubstanceTableColumnInfo("_HIN", 40, "h"), _
        New SubstanceTableColumnInfo("_ERIC", 35, "r"), _
        New SubstanceTableColumnInfo("_Default", 43, "d"), _
        New SubstanceTableColumnInfo("_ADRLabel", 67, "l"), _
        New SubstanceTableColumnInfo("_Substance", -1, "t")}

  ' headers, sizes and positions of substance txt boxes
  Private substanceHeaderInfo As SubstanceTableColumnInfo() = { _
        New SubstanceTableColumnInfo("_Substance", 0, "t"), _
        New SubstanceTableColumnInfo("_UNNumber", 0, "n"), _
        New SubstanceTableColumnInfo("_HIN", 0, "h"), _
        New SubstanceTableColumnInfo("_ADRLabel", 0, "l"), _
        New SubstanceTableColumnInfo("_ADRClass", 0, "ac"), _
        New SubstanceTableColumnInfo("_CC", 0, "cc"), _
        New SubstanceTableColumnInfo("_PG", 0, "pg"), _
        New SubstanceTableColumnInfo("_Default", 0, "d"), _
        New SubstanceTableColumnInfo("_ERIC", 0, "r")}

  ''' <summary>
  ''' Header of a modeEric page: only the code label, whose value comes from eriList because no row
  ''' is passed. Header widths stay 0 because header blocks ignore width.
  ''' </summary>
  Private eriHeaderInfo As SubstanceTableColumnInfo() = { _
      New SubstanceTableColumnInfo("_ERIC", 0, "r")}

  ' current vertical print position
  Private curY As Integer = 0

#End Region

#Region " Header "

  ''' <summary>
  ''' Describes one column. columnNameMapping is the key that getString turns into columnName,
  ''' columnMapping is the data column, and width is in hundredths of an inch. A negative width
  ''' takes the rest of the line up to pageRight.
  ''' </summary>
  Private Class SubstanceTableColumnInfo
    Friend width As Integer
    Friend columnName As String
    Friend columnNameMapping As String
    Friend columnMapping As String

    Friend Sub New(ByVal columnNameMapping As String, ByVal width As Integer, ByVal columnMapping As String)
      Me.columnNameMapping = columnNameMapping
      Me.width = width
      Me.columnMapping = columnMapping
    End Sub

  End Class

#End Region

#Region " initPrint "

  Friend Sub initPrint(ByVal mode As FormPrintSelect.OPT_PRINT, ByVal order As FormPrintSelect.OPT_ORDER, ByVal searchStr As String)

    ' order
    Dim direction As String = Nothing
    ' Sets the sort column passed to getDataview: "n" or "t", or Nothing for any other order
    ' value.
    Select Case order
      Case FormPrintSelect.OPT_ORDER.optOrderByNumber : direction = "n"
      Case FormPrintSelect.OPT_ORDER.optOrderByName : direction = "t"
    End Select

    ' mode
    Select Case mode

      Case FormPrintSelect.OPT_PRINT.optPrintAllSubstances

        printMode = PRINT_MODE.modeList
        printDataView = getDataview(String.Empty, direction)

      Case FormPrintSelect.OPT_PRINT.optPrintEricSubst

        printMode = PRINT_MODE.modeSubst
        printDataView = getDataview(String.Empty, direction)

      Case FormPrintSelect.OPT_PRINT.optPrintEric

        printMode = PRINT_MODE.modeEric

        ' The view is sorted by "r", so equal codes are adjacent and comparing each with the
        ' previous one keeps one of each. For example, A, A, B gives A, B. An empty code in the
        ' first row compares equal to the initial Nothing and is not added.
        Dim drvtmp As DataView = getDataview(String.Empty, "r")
        Dim alResult As New ArrayList
        Dim currentEri As String = Nothing
        Dim eriVal As String
        For i As Integer = 0 To drvtmp.Count - 1
          eriVal = CType(drvtmp.Item(i).Item("r"), String)
          If eriVal <> currentEri Then
            currentEri = eriVal
            alResult.Add(eriVal)
          End If
        Next
        printDataView = Nothing
        drvtmp = Nothing
        eriList = CType(alResult.ToArray(GetType(String)), String())
        alResult = Nothing

      ' Same as above, but only over rows matching searchStr, so the list may be empty.
      Case FormPrintSelect.OPT_PRINT.optPrintSelEric

        printMode = PRINT_MODE.modeEric
        Dim drvTmp As DataView = getDataview(searchStr, "r")
        Dim alResult As New ArrayList
        Dim currentEri As String = Nothing
        Dim eriVal As String
        For i As Integer = 0 To drvTmp.Count - 1
          eriVal = CType(drvTmp.Item(i).Item("r"), String)
          If eriVal <> currentEri Then
            currentEri = eriVal
            alResult.Add(eriVal)
          End If
        Next
        printDataView = Nothing
        drvTmp = Nothing
        eriList = CType(alResult.ToArray(GetType(String)), String())
        alResult = Nothing

      ' Only rows matching searchStr are printed, each with its header and texts.
      Case FormPrintSelect.OPT_PRINT.optPrintSelEricSubst

        printMode = PRINT_MODE.modeSubst
        printDataView = getDataview(searchStr, direction)

    End Select

    ' init status variables
    currentRowIndex = 0
    ' Every run starts at the first row and before its header.
    currentStringIndex = 0

  End Sub

#End Region

#Region " splitString "

  ''' <summary>
  ''' Wraps text into lines. If widthFirst is given, the first line must fit widthFirst and the rest
  ''' fit widthLine. A word wider than the width is never broken and stands alone on its line. Only
  ''' the first paragraph is wrapped in each call; the leftover words and any later paragraphs are
  ''' wrapped by recursion. For example, with "aa bb cc" where "aa bb cc" is too wide, the result is
  ''' "aa bb", then "cc".
  ''' </summary>
  Private Function splitString(ByVal g As Graphics, ByVal s As String, ByVal fnt As Font, ByVal widthLine As Integer, Optional ByVal widthFirst As Integer = 0) As String()

    Dim fstLineWidth As Integer = widthLine
    ' An empty text still yields one empty line, so callers count it as one line of height.
    If s.Length = 0 Then
      Dim empty As String() = New String(0) {}
      empty(0) = String.Empty
      Return empty
    End If

    Dim arrLine As String() = Split(s, vbCrLf)
    ' use only first line, others are appended
    Dim word As String() = Split(Trim(arrLine(0)))
    If widthFirst > 0 Then
      Dim dmnsWord As SizeF = g.MeasureString(word(0), fnt)
      ' If the first word does not fit the shorter first line, that line is left empty and the
      ' whole text is wrapped at widthLine from the second line on.
      If dmnsWord.Width > widthFirst Then
        Dim tmpLines As String() = splitString(g, s, fnt, widthLine)
        Dim linesOut(tmpLines.Length) As String

        linesOut(0) = String.Empty
        tmpLines.CopyTo(linesOut, 1)
        Return linesOut
      Else
        fstLineWidth = widthFirst
      End If
    End If

    Dim sbLine As StringBuilder = New StringBuilder(100)
    sbLine.Append(word(0))

    Dim i As Integer = 1
    Dim strLine As String
    ' Grows the line word by word. strLine keeps the last version that fit, and i ends at the
    ' first word that did not fit, or at word.Length.
    While True
      strLine = sbLine.ToString
      If i >= word.Length Then Exit While
      sbLine.Append(" ").Append(word(i))
      Dim dmnsLine As SizeF = g.MeasureString(sbLine.ToString, fnt)
      If dmnsLine.Width > fstLineWidth Then Exit While
      i += 1
    End While

    ' The buffer is reused to collect the words that did not fit, starting at word i.
    sbLine.Length = 0
    If (i < word.Length) Then sbLine.Append(word(i))

    While (i + 1 < word.Length)
      i += 1
      sbLine.Append(" ").Append(word(i))
    End While

    ' insert remaining elements, each after a line break but the first when no word was left
    ' over, so an empty line is kept
    i = 0
    While i + 1 < arrLine.Length
      i += 1
      If sbLine.Length > 0 OrElse i > 1 Then sbLine.Append(vbCrLf)
      sbLine.Append(arrLine(i))
    End While

    ' Nothing is left over, so the fitted line is the whole result.
    If sbLine.Length = 0 Then
      Dim tmpRet As String() = New String(0) {}
      tmpRet(0) = strLine
      Return tmpRet
    Else
      ' The leftover is wrapped at full width; widthFirst applies only to the very first line.
      Dim tmpLines As String() = splitString(g, sbLine.ToString, fnt, widthLine)
      Dim linesOut(tmpLines.Length) As String

      linesOut(0) = strLine
      tmpLines.CopyTo(linesOut, 1)
      Return linesOut
    End If

  End Function

#End Region

#Region " beginPrint "

  Friend Sub beginPrint(ByVal settings As System.Drawing.Printing.PageSettings)

    ' The fonts of the previous print run are released first.
    If Not fontText Is Nothing Then fontText.Dispose()
    If Not fontTextBold Is Nothing Then fontTextBold.Dispose()
    If Not fontTextBig Is Nothing Then fontTextBig.Dispose()
    ' New fonts are built on the main form's font family at each print run.
    fontText = New Font(FormMain.mainform.Font.FontFamily, m_fontSize, FontStyle.Regular)
    fontTextBold = New Font(FormMain.mainform.Font.FontFamily, m_fontSize, FontStyle.Bold)
    fontTextBig = New Font(FormMain.mainform.Font.FontFamily, m_fontSize + 2, FontStyle.Bold)

    ' printer bounds
    Dim printMargins As Printing.Margins = settings.Margins
    Dim marginLeft As Integer = printMargins.Left
    Dim marginRight As Integer = printMargins.Right
    Dim marginTop As Integer = printMargins.Top
    Dim marginBottom As Integer = printMargins.Bottom
    printMargins = Nothing

    ' In landscape the left/top and right/bottom margins are exchanged, matching the page
    ' rectangle that is turned below.
    If settings.Landscape Then
      Dim tmp As Integer = marginLeft
      marginLeft = marginTop
      marginTop = tmp
      tmp = marginRight
      marginRight = marginBottom
      marginBottom = tmp
    End If

    ' Margins and Bounds are in hundredths of an inch, the default unit of the print Graphics, so
    ' a column width of 50 is half an inch.
    ' The page is taken from the paper size, turned for landscape: Mono's Bounds leave out the
    ' margins, which would then count twice.
    Dim bounds As New Rectangle(0, 0, settings.PaperSize.Width, settings.PaperSize.Height)
    If settings.Landscape Then bounds = New Rectangle(0, 0, bounds.Height, bounds.Width)
    pageLeft = marginLeft
    ' Example: a portrait paper of 850 x 1100 with margins of 100 gives pageWidth 650, pageHeight
    ' 900 and pageBottom 1000.
    pageHeight = bounds.Height - marginBottom - marginTop
    pageRight = bounds.Width - marginRight
    pageTop = marginTop
    pageBottom = bounds.Height - marginBottom
    pageWidth = bounds.Width - marginRight - marginLeft

    Dim i As Integer
    ' Table column titles are resolved here; the labels of header blocks are resolved by
    ' initHeader on each new entry.
    For i = 0 To substanceTableInfo.Length - 1
      With substanceTableInfo(i)
        .columnName = getString(.columnNameMapping)
      End With
    Next

    default1 = getString("_Default1")
    default2 = getString("_Default2")

  End Sub

#End Region

#Region " printPage "

  Friend Sub printPage(ByVal e As Printing.PrintPageEventArgs)

    ' Each page starts at the top margin; curY then advances as each block is drawn.
    curY = pageTop

    Select Case printMode

      Case PRINT_MODE.modeList ' printing as table

        ' The table header is repeated on every page, then rows continue from the first one that
        ' did not fit before.
        printTableHeader(e)

        Dim i As Integer
        For i = currentRowIndex To printDataView.Count - 1
          If Not printTableLine(printDataView.Item(i), e) Then
            currentRowIndex = i
            e.HasMorePages = True
            Exit Sub
          End If
        Next

      Case PRINT_MODE.modeEric

        ' A search that no longer matches any row leaves no response code: the page stays empty.
        If eriList.Length = 0 Then Exit Select

        ' The header and code list are built only at the start of a code. A page that continues a
        ' code's texts gets no header.
        If currentStringIndex = 0 Then

          ' print header
          initHeader(e.Graphics, eriHeaderInfo)
          printSubstanceHeader(Nothing, e, eriHeaderInfo)

          ' getString of a code gives a comma-separated list of text keys.
          eriStrings = Split(getString(eriList(currentRowIndex)), ",")

        End If

        ' do printing
        If Not printEri(e) Then
          e.HasMorePages = True
          Exit Sub
        Else
          currentStringIndex = 0
          currentRowIndex += 1
          ' Each code starts on a new page, even when the texts of the previous one ended high on
          ' the page.
          If currentRowIndex < eriList.Length Then
            e.HasMorePages = True
            Exit Sub
          End If
        End If

      Case PRINT_MODE.modeSubst

        ' An empty view prints an empty page and goes straight to the reset below.
        If printDataView.Count = 0 Then Exit Select

        If currentStringIndex = 0 Then

          ' print header
          initHeader(e.Graphics, substanceHeaderInfo)
          printSubstanceHeader(printDataView(currentRowIndex), e, substanceHeaderInfo)

          ' The text keys come from the code in the current row's "r" column.
          eriStrings = Split(getString(CType(printDataView(currentRowIndex)("r"), String)), ",")

        End If

        ' do printing
        If Not printEri(e) Then
          e.HasMorePages = True
          Exit Sub
        Else
          currentStringIndex = 0
          currentRowIndex += 1
          If currentRowIndex < printDataView.Count Then
            e.HasMorePages = True
            Exit Sub
          End If
        End If

    End Select

    ' exit
    e.HasMorePages = False
    ' The position is reset so a later print run or preview starts from the beginning.
    currentStringIndex = 0
    currentRowIndex = 0

  End Sub

#End Region

#Region " printTableLine "

  ''' <summary>
  ''' Works in two passes. First it finds the tallest wrapped column to get the row height, then it
  ''' draws every column in a rectangle of that height. It returns False, drawing nothing, when the
  ''' row would pass pageBottom.
  ''' </summary>
  Private Function printTableLine(ByVal drv As DataRowView, ByVal e As Printing.PrintPageEventArgs) As Boolean

    Dim hLine As Single = e.Graphics.MeasureString("1", fontText).Height
    Dim x As Integer = pageLeft
    Dim w, h, maxLine As Integer
    Dim i As Integer

    For i = 0 To substanceTableInfo.Length - 1

      With substanceTableInfo(i)
        ' w still holds the previous column's width (0 at first), so x moves to the start of this
        ' column.
        x += w
        If .width >= 0 Then w = .width Else w = pageRight - x
        h = splitString(e.Graphics, drv.Item(.columnMapping).ToString, fontText, w).Length
        If h > maxLine Then maxLine = h
      End With

    Next

    ' Only the start of the last line must be within pageBottom. Example: hLine 14, maxLine 3 and
    ' curY 980 give 1008 > 1000, so the row moves to the next page.
    If (maxLine - 1) * hLine + curY > pageBottom Then Return False

    ' The width starts at 0 so the first r.X += r.Width leaves the rectangle at pageLeft.
    Dim r As New RectangleF(pageLeft, curY, 0, maxLine * hLine)
    Dim sVal As String

    For i = 0 To substanceTableInfo.Length - 1
      With substanceTableInfo(i)
        r.X += r.Width
        If .width >= 0 Then
          r.Width = .width
        Else
          r.Width = pageRight - r.X
        End If
        sVal = drv.Item(.columnMapping).ToString
        If .columnMapping = "d" Then
          sVal = CType(IIf(Len(sVal) > 0, default1, ""), String)
        End If
        e.Graphics.DrawString(Join(splitString(e.Graphics, sVal, fontText, r.Width), vbCrLf), fontText, brushText, r, formatNoClip)
      End With
    Next

    ' The line height is rounded before it is multiplied, so it matches the integer steps used
    ' elsewhere.
    curY += CInt(hLine) * maxLine

    Return True

  End Function

#End Region

#Region " printTableHeader "

  ''' <summary>
  ''' Draws the column titles in bold on one line at the same x positions as printTableLine. The
  ''' titles are not wrapped.
  ''' </summary>
  Private Sub printTableHeader(ByVal e As Printing.PrintPageEventArgs)

    Dim hLine As Single = e.Graphics.MeasureString("1", fontTextBold).Height
    Dim r As New RectangleF(pageLeft, curY, 0, hLine)

    Dim i As Integer
    For i = 0 To substanceTableInfo.Length - 1
      With substanceTableInfo(i)
        r.X += r.Width
        If .width >= 0 Then
          r.Width = .width
        Else
          r.Width = pageRight - r.X
        End If
        e.Graphics.DrawString(.columnName, fontTextBold, brushText, r, formatNoClip)
      End With
    Next

    curY += CInt(hLine)

  End Sub

#End Region

#Region " printEri "

  ''' <summary>
  ''' Draws the centered title, then the texts of eriStrings from currentStringIndex on. When a text
  ''' does not fit, it saves its index and returns False.
  ''' </summary>
  Private Function printEri(ByVal e As Printing.PrintPageEventArgs) As Boolean

    Dim lineHeight As Integer = CInt(e.Graphics.MeasureString("1", fontText).Height)
    Dim strCurrentEri As String
    Dim subst As String
    Dim bIsEri As Boolean
    Dim text As String
    Dim txt As String()
    Dim br As Brush, f As Font, indent As Integer
    Dim sizeText As SizeF
    Dim i, j As Integer
    Dim indentFirstLine As Integer

    If currentStringIndex = 0 Then
      text = getString("_ERI")
      txt = splitString(e.Graphics, text, fontTextBig, pageWidth - 50)
      For i = 0 To txt.Length - 1
        sizeText = e.Graphics.MeasureString(txt(i), fontTextBig)
        ' Centered in the printable width. For example, pageWidth 650 and a text 250 wide start
        ' 200 past pageLeft.
        e.Graphics.DrawString(txt(i), fontTextBig, brushTextDarkBlue, (pageWidth - sizeText.Width) / 2 + pageLeft, curY)
        curY += CInt(sizeText.Height)
      Next
      curY = CInt(curY + lineHeight / 2)
    End If

    bIsEri = False
    For i = currentStringIndex To eriStrings.Length - 1
      strCurrentEri = eriStrings(i)
      If strCurrentEri.Length >= 3 Then
        text = getString(strCurrentEri)
        ' Keys with no text are skipped without taking any space.
        If text = String.Empty Then GoTo cont

        indentFirstLine = 0

        ' The style is chosen by key: a leading "T" gives red bold text, a key ending in "00"
        ' gives a dark blue bold heading with half a line of space above it, and any other key
        ' gives plain text marked with "*".
        If strCurrentEri(0) = "T"c Then

          indent = indent0

          br = brushTextRed
          f = fontTextBold

        ElseIf Right(strCurrentEri, 2) = "00" Then

          indent = indent2
          indentFirstLine = indent0

          br = brushTextDarkBlue
          f = fontTextBold
          curY += CInt(lineHeight / 2)

        Else

          indent = indent2

          br = brushText
          f = fontText
          bIsEri = True

        End If

        ' The first line gets its own width only for "00" headings, which start further left at
        ' indent0.
        txt = splitString(e.Graphics, text, f, pageWidth - indent - 3, CType(IIf(indentFirstLine > 0, pageWidth - indentFirstLine - 3, 0), Integer))

        ' check page end
        If curY + (txt.Length - 1) * lineHeight > pageBottom Then
          ' If the first text does not fit, currentStringIndex stays 0, so the next page draws the
          ' header and title again before retrying.
          currentStringIndex = i
          Return False
        End If

        If (bIsEri) Then
          ' The marker sits 3 units lower than the text line.
          e.Graphics.DrawString("*", fontTextBold, brushText, pageLeft + indent1, curY + 3)
          bIsEri = False
        End If
        For j = 0 To txt.Length - 1
          If j = 0 AndAlso indentFirstLine > 0 Then
            e.Graphics.DrawString(txt(j), f, br, pageLeft + indentFirstLine, curY)
          Else
            e.Graphics.DrawString(txt(j), f, br, pageLeft + indent, curY)
          End If
          curY += lineHeight
        Next
cont:
      End If
    Next

    Return True

  End Function

#End Region

#Region " printSubstanceHeader "

  ''' <summary>
  ''' Draws each label in bold at indent0 and its value at indentHeaderValue, wrapping long values.
  ''' With no row, only the "r" label gets a value, taken from eriList(currentRowIndex).
  ''' </summary>
  Private Sub printSubstanceHeader(ByVal drv As DataRowView, ByVal e As Printing.PrintPageEventArgs, ByVal headerInfo() As SubstanceTableColumnInfo)

    Dim val As String
    Dim size As SizeF
    Dim i As Integer
    For i = 0 To headerInfo.Length - 1
      With headerInfo(i)
        val = .columnName
        size = e.Graphics.MeasureString(val, fontTextBold)
        e.Graphics.DrawString(val, fontTextBold, brushText, indent0 + pageLeft, curY)

        ' draw value
        If drv Is Nothing Then
          If .columnMapping = "r" Then
            val = eriList(currentRowIndex)
          Else
            val = String.Empty
          End If
        Else
          val = CType(drv.Item(.columnMapping), String)
        End If

        If val <> String.Empty Then

          size = e.Graphics.MeasureString(val, fontText)

          ' A value narrower than the space after the label column is drawn on one line.
          If size.Width < pageWidth - indentHeaderValue Then
            e.Graphics.DrawString(val, fontText, brushText, pageLeft + indentHeaderValue, curY)
          Else
            ' there's overflow
            Dim valSplit As String() = splitString(e.Graphics, val, fontText, CInt(pageWidth - indentHeaderValue - 3), 0)
            e.Graphics.DrawString(valSplit(0), fontText, brushText, pageLeft + indentHeaderValue, curY)

            For j As Integer = 1 To valSplit.Length - 1
              curY += CInt(size.Height)
              e.Graphics.DrawString(valSplit(j), fontText, brushText, pageLeft + indentHeaderValue, curY)
            Next
          End If

        End If

        ' size is the last one measured, so an empty value advances by the label's height.
        curY += CInt(size.Height)

      End With
    Next

    ' One blank line separates the header block from what follows.
    curY += CInt(e.Graphics.MeasureString("1", fontText).Height)

  End Sub

#End Region

#Region " initHeader "

  ''' <summary>
  ''' Resolves each label and sets indentHeaderValue to the widest label plus indent0 plus 3. For
  ''' example, a widest label of 100 gives 106.
  ''' </summary>
  Private Sub initHeader(ByVal g As Graphics, ByVal headerInfo() As SubstanceTableColumnInfo)

    Dim w, maxLen As Integer
    Dim i As Integer
    For i = 0 To headerInfo.Length - 1
      With headerInfo(i)
        .columnName = getString(.columnNameMapping)
        w = CInt(g.MeasureString(.columnName, fontTextBold).Width)
        maxLen = Math.Max(maxLen, w)
      End With
    Next

    indentHeaderValue = maxLen + indent0 + 3
  End Sub

#End Region

End Module
