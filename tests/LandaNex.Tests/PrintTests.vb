Imports System.Drawing.Printing
Imports System.Reflection

''' <summary>
''' Tests of printing from the File menu. The output goes to a PostScript file or to a printer, and
''' ps2pdf and pdftotext turn it into text so its pages can be checked.
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' A single file serves every print of a run. printed deletes it first, so output left by an
    ''' earlier print is never read as the new one.
    ''' </summary>
    Private Shared ReadOnly psFile As String = Path.Combine(Path.GetTempPath(), "landanex-test.ps")

    ''' <summary>
    ''' Opens File > Print..., picks a print choice and an order, and presses a button. The result
    ''' tells when the menu's work is done.
    ''' </summary>
    Private Shared Function choose(ByVal choice As String, Optional ByVal order As String = "optOrderUN", Optional ByVal button As String = "cmdPrint") As IAsyncResult
        ' The menu is started without waiting because it opens a modal dialog. The result
        ' completes when the menu's handler returns, after the print or preview it started.
        Dim done As IAsyncResult = uiAsync(Sub() menu("File", "Print...").PerformClick())
        Dim dlg As Form = waitForm("FormPrintSelect")
        ui(Sub()
               CType(control(dlg, choice), RadioButton).Checked = True
               CType(control(dlg, order), RadioButton).Checked = True
               CType(control(dlg, button), Button).PerformClick()
           End Sub)
        Return done
    End Function

    ''' <summary>
    ''' Standard output is read to its end before waiting for the exit, so a tool that fills the
    ''' pipe cannot leave both sides blocked.
    ''' </summary>
    Private Shared Function run(ByVal cmd As String, ByVal args As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo(cmd, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim out As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return out
    End Function

    ''' <summary>
    ''' The text of each page of a PostScript or PDF file.
    ''' </summary>
    Private Shared Function pages(ByVal file As String) As String()
        Dim pdf As String = file
        If file.EndsWith(".ps") Then
            pdf = file & ".pdf"
            run("ps2pdf", file & " " & pdf)
        End If
        ' pdftotext ends each page with a form feed. Trimming the last form feed and line feed
        ' leaves one element per page: "a", form feed, "b", form feed, line feed gives two pages,
        ' and an empty document gives one empty string.
        Return run("pdftotext", "-layout " & pdf & " -").TrimEnd(ChrW(12), ControlChars.Lf).Split(ChrW(12))
    End Function

    ''' <summary>
    ''' Prints a choice through the dialog's Print button into a file and returns its pages.
    ''' </summary>
    Friend Shared Function printed(ByVal choice As String, Optional ByVal order As String = "optOrderUN") As String()
        IO.File.Delete(psFile)
        ui(Sub()
               ' The print-to-file settings are set on the program's own print document, on its
               ' thread, so the dialog's Print button writes psFile and not to a printer.
               FormMain.mainform.pDoc.PrinterSettings.PrintToFile = True
               FormMain.mainform.pDoc.PrinterSettings.PrintFileName = psFile
           End Sub)
        Dim done As IAsyncResult = choose(choice, order)
        ' The print runs inside the menu's handler, so once the handler has completed, psFile is
        ' written.
        waitFor(Function() done.IsCompleted, "the print")
        Return pages(psFile)
    End Function

    Private Shared Sub assertInOrder(ByVal text As String, ByVal ParamArray parts() As String)
        ' Each part is searched for from just after the previous match. A missing part gives -1,
        ' which is not greater than at, so the assert fails. For "UN" and then "HIN" in "UN No.
        ' HIN", at goes -1, 0, 7.
        Dim at As Integer = -1
        For Each part As String In parts
            Dim i As Integer = text.IndexOf(part, at + 1)
            Assert.True(i > at, part & " in order in:" & vbLf & text)
            at = i
        Next
    End Sub

    <Fact>
    Public Sub EachPrintChoicePrintsItsPages()
        runStart(GetType(PrintTests), NameOf(eachPrintChoice_))
    End Sub

    Private Shared Sub eachPrintChoice_()
        startProgram()
        waitLoaded()
        Dim p As String() = printed("optPrintComplSubst")
        ' The complete list fits on one page, ordered first by UN number and then by substance
        ' name.
        Assert.Single(p)
        assertInOrder(p(0), "UN No.", "HIN", "ERIC", "Def.", "ADR label", "Substance",
                      "1005", "AMMONIA, ANHYDROUS", "1090", "1203", "1789", "1823", "1824", "Yes", "1830", "51% acid", "1978", "PROPANE")
        p = printed("optPrintComplSubst", "optOrderSubstance")
        assertInOrder(p(0), "ACETONE", "AMMONIA", "HYDROCHLORIC", "PETROL", "PROPANE", "SODIUM HYDROXIDE SOLUTION", "SODIUM HYDROXIDE, SOLID", "SULPHURIC")
        ' One card for each distinct response code, in code order.
        p = printed("optPrintAllEric")
        ' There are five response codes, so five pages. Select pairs each expected code and title
        ' with its page by index.
        Assert.Equal(5, p.Length)
        For Each c In {"2-1|FLAMMABLE GAS", "2-3|TOXIC AND CORROSIVE", "3-1|FLAMMABLE LIQUID", "8-1|ACIDIC", "8-2|ALKALINE"}.Select(Function(s, i) New With {.s = s.Split("|"c), .i = i})
            assertInOrder(p(c.i), "ERIC", c.s(0), "EMERGENCY RESPONSE INTERVENTION CARD", c.s(1), "1. Characteristics", "5. First aid")
        Next
        p = printed("optPrintAllEricSubst")
        ' All cards with their substances make eight pages: AMMONIA comes first and PROPANE last
        ' in UN order.
        Assert.Equal(8, p.Length)
        assertInOrder(p(0), "Substance", "AMMONIA, ANHYDROUS", "UN No.", "1005", "ERIC", "2-3", "TOXIC AND CORROSIVE GAS", "Breathing in the gas can be fatal.")
        assertInOrder(p(7), "PROPANE", "1978", "FLAMMABLE GAS, LIQUEFIED")
        ' The selected choices print only what the search found.
        SearchTests.search(hin:="80")
        ' HIN 80 finds four substances under two codes, so there are two cards and four substance
        ' pages.
        p = printed("optPrintSelEric")
        Assert.Equal(2, p.Length)
        assertInOrder(String.Join("", p), "8-1", "ACIDIC", "8-2", "ALKALINE")
        p = printed("optPrintSelEricSubst", "optOrderSubstance")
        Assert.Equal(4, p.Length)
        assertInOrder(String.Join("", p), "HYDROCHLORIC ACID", "SODIUM HYDROXIDE SOLUTION", "SODIUM HYDROXIDE, SOLID", "SULPHURIC ACID")
        ' Cancel prints nothing.
        IO.File.Delete(psFile)
        ' Cancel closes the dialog, and the menu returns without creating the file.
        Dim cancelled As IAsyncResult = choose("optPrintComplSubst", button:="cmdCancel")
        waitFor(Function() cancelled.IsCompleted, "the dialog closed")
        Assert.False(IO.File.Exists(psFile))
    End Sub

    <Fact>
    Public Sub SelectedChoicesNeedASearchResult()
        runStart(GetType(PrintTests), NameOf(selectedChoices_))
    End Sub

    Private Shared Sub selectedChoices_()
        startProgram()
        waitLoaded()
        ' Without a search the two selected choices must be disabled; after a search that found
        ' 1203 they must be enabled.
        For Each found As Boolean In {False, True}
            If found Then SearchTests.search(number:="1203")
            choose("optPrintComplSubst", button:="cmdCancel")
            uiAsync(Sub() menu("File", "Print...").PerformClick())
            Dim dlg As Form = waitForm("FormPrintSelect")
            Assert.Equal(found, CBool(ui(Function() control(dlg, "optPrintSelEric").Enabled AndAlso control(dlg, "optPrintSelEricSubst").Enabled)))
            ui(Sub() CType(control(dlg, "cmdCancel"), Button).PerformClick())
        Next
    End Sub

    ''' <summary>
    ''' Waits until the preview shows a page on the screen: white among the grey of its page area.
    ''' </summary>
    Private Shared Sub waitForPage(ByVal pv As PrintPreviewDialog)
        ' The area is taken once, in screen coordinates, because CopyFromScreen reads the screen
        ' and not the control.
        Dim area As Rectangle = CType(ui(Function() pv.PrintPreviewControl.RectangleToScreen(pv.PrintPreviewControl.ClientRectangle)), Rectangle)
        waitFor(Function()
                    Using bmp As New Bitmap(area.Width, area.Height), g As Graphics = Graphics.FromImage(bmp)
                        g.CopyFromScreen(area.Location, Point.Empty, area.Size)
                        ' Every fourth pixel down the middle column is tested, and a single exact
                        ' white pixel counts as a drawn page.
                        Return Enumerable.Range(0, area.Height \ 4).Any(Function(y) bmp.GetPixel(area.Width \ 2, y * 4).ToArgb() = Color.White.ToArgb())
                    End Using
                End Function, "a page in the preview")
    End Sub

    <Fact>
    Public Sub PreviewShowsTheDocumentAndKeepsItsPlace()
        runStart(GetType(PrintTests), NameOf(preview_))
    End Sub

    Private Shared Sub preview_()
        startProgram()
        waitLoaded()
        ' The first pass sets the preview to 500 square at 30,40. The second pass, with 0, checks
        ' that the next preview opens at those same bounds.
        For Each size As Integer In {500, 0}
            Dim shown As IAsyncResult = choose("optPrintAllEric", button:="cmdPreview")
            Dim pv As PrintPreviewDialog = CType(waitForm("PrintPreviewDialog"), PrintPreviewDialog)
            Assert.Equal("Prinodor LandaNex Offline - Print Preview", CStr(ui(Function() pv.Text)))
            ' The preview must show the program's own print document, the same object that printed
            ' uses.
            Assert.Same(FormMain.mainform.pDoc, pv.Document)
            Assert.NotNull(ui(Function() pv.Icon))
            ' Each preview of a run shows its pages, not only the first.
            waitForPage(pv)
            If size > 0 Then
                ui(Sub() pv.Bounds = New Rectangle(30, 40, size, size))
            Else
                Assert.Equal(New Rectangle(30, 40, 500, 500), CType(ui(Function() pv.Bounds), Rectangle))
            End If
            ui(Sub() pv.Close())
            ' Its place is saved once the preview is closed.
            waitFor(Function() shown.IsCompleted, "preview closed")
        Next
        Assert.Equal("500", Utils.getSetting("PrintPreviewDialog.width"))
    End Sub

    <Fact>
    Public Sub PrintSendsThePagesToThePrinter()
        runStart(GetType(PrintTests), NameOf(printer_))
    End Sub

    Private Shared Sub printer_()
        startProgram()
        waitLoaded()
        ' The test expects the printer to write its PDF files into the PDF folder under HOME.
        Dim dir As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        ' A preview before does not keep the printer from getting the pages.
        choose("optPrintAllEric", button:="cmdPreview")
        Dim pv As Form = waitForm("PrintPreviewDialog")
        ' Drawn as on the screen, so the preview makes its pages.
        ui(Sub() pv.Refresh())
        ui(Sub() pv.Close())
        ' Jobs of earlier tests are done first, so the next new file is this job's.
        waitFor(Function() run("lpstat", "-o").Trim() = "", "an empty print queue")
        Threading.Thread.Sleep(1000)
        ' Files present now are excluded from the search below, so only a file written after this
        ' point counts as this job's.
        Dim before As String() = If(Directory.Exists(dir), Directory.GetFiles(dir, "*.pdf"), New String() {})
        choose("optPrintComplSubst")
        Dim pdf As String = Nothing
        waitFor(Function()
                    pdf = If(Directory.Exists(dir), Directory.GetFiles(dir, "*.pdf").Except(before).FirstOrDefault(), Nothing)
                    Return pdf IsNot Nothing
                End Function, "a PDF from the printer")
        waitFor(Function() run("lpstat", "-o").Trim() = "", "the job done")
        ' The file is read only after the queue is empty and a short pause has passed.
        Threading.Thread.Sleep(500)
        assertInOrder(pages(pdf)(0), "UN No.", "1005", "AMMONIA, ANHYDROUS", "1978", "PROPANE")
    End Sub

    <Fact>
    Public Sub PrintSetupKeepsMarginsOnOkAndTheNextStartRestoresThem()
        runStart(GetType(PrintTests), NameOf(printSetup_))
        runStart(GetType(PrintTests), NameOf(marginsRestored_), fresh:=False)
    End Sub

    ''' <summary>
    ''' Opens File &gt; Print Setup..., types a left margin in millimetres and presses the named
    ''' button. Once the menu has returned, it reads a copy of the margins on the program's thread.
    ''' </summary>
    Private Shared Function setupDialog(ByVal left As String, ByVal button As String) As Margins
        Dim done As IAsyncResult = uiAsync(Sub() menu("File", "Print Setup...").PerformClick())
        Dim dlg As Form = waitForm("DialogForm")
        ui(Sub()
               control(dlg, "textbox_left").Text = left
               CType(control(dlg, button), Button).PerformClick()
           End Sub)
        ' The margins are saved once the dialog is closed.
        waitFor(Function() done.IsCompleted, "page setup closed")
        Return CType(ui(Function() FormMain.mainform.pDoc.DefaultPageSettings.Margins.Clone()), Margins)
    End Function

    Private Shared Sub printSetup_()
        startProgram()
        waitLoaded()
        ' The dialog shows millimetres; 30 mm are 118 hundredths of an inch.
        Dim m As Margins = setupDialog("30", "button_ok")
        ' 30 mm is 30 / 25.4 = 1.181 inches, which rounds to 118 hundredths; that is also the
        ' value saved as pdoc.left.
        Assert.Equal(118, m.Left)
        Assert.Equal("118", Utils.getSetting("pdoc.left"))
        ' Cancel with 50 must leave the margins equal to the ones OK gave.
        Assert.Equal(m, setupDialog("50", "button_cancel"))
        ' 118 * 0.254 = 29.97, which rounds to 30, so pressing OK on the shown value gives back
        ' the same 118 without drift.
        Assert.Equal(m, setupDialog(CStr(Math.Round(m.Left * 0.254)), "button_ok"))
    End Sub

    Private Shared Sub marginsRestored_()
        startProgram()
        waitLoaded()
        ' The fresh:=False start must read the saved left margin into the print document.
        Assert.Equal(118, CInt(ui(Function() FormMain.mainform.pDoc.DefaultPageSettings.Margins.Left)))
    End Sub

    <Fact>
    Public Sub CardTooLongForAPageGoesOnOnTheNext()
        runStart(GetType(PrintTests), NameOf(cardCarried_))
    End Sub

    Private Shared Sub cardCarried_()
        startProgram()
        waitLoaded()
        ' A bottom margin of 800 hundredths, eight inches, leaves too little room for the 1005
        ' card on one page.
        ui(Sub() FormMain.mainform.pDoc.DefaultPageSettings.Margins.Bottom = 800)
        SearchTests.search(number:="1005")
        Dim p As String() = printed("optPrintSelEricSubst")
        Assert.True(p.Length > 1)
        Dim all As String = String.Join("", p)
        For Each item As String In {"Toxic gas, carried", "Attacks skin", "Breathing in the gas", "Wear self-contained", "Wear gas-tight", "Knock down", "Move the casualty", "Rinse eyes"}
            ' Splitting by an item gives one part more than the number of times it occurs, so this
            ' checks that each text is printed exactly once and none is lost or repeated at a page
            ' break.
            Assert.Equal(1, all.Split(New String() {item}, StringSplitOptions.None).Length - 1)
        Next
        assertInOrder(all, "AMMONIA", "TOXIC AND CORROSIVE GAS", "1. Characteristics", "5. First aid", "Rinse eyes")
        ' The last page holds only the carried part, without the card's title.
        Assert.DoesNotContain("EMERGENCY RESPONSE", p(p.Length - 1))
    End Sub

    ''' <summary>
    ''' PrintUtils.splitString: word wrap at a width, a first line of its own width, and line breaks.
    ''' </summary>
    <Fact>
    Public Sub SplitStringWrapsWords()
        ' splitString is non-public, so it is reached through reflection with the graphics, text,
        ' font, width and first-line width as arguments.
        Dim split As MethodInfo = GetType(FormMain).Assembly.GetType("LandaNex.PrintUtils").GetMethod("splitString", BindingFlags.NonPublic Or BindingFlags.Static)
        Using bmp As New Bitmap(10, 10), g As Graphics = Graphics.FromImage(bmp), f As New Font(FontFamily.GenericSansSerif, 10)
            ' Two pixels over the width of "alpha beta" let exactly those two words fit on a line.
            Dim w As Integer = CInt(g.MeasureString("alpha beta", f).Width) + 2
            Dim wrap = Function(s As String, first As Integer) CType(split.Invoke(Nothing, New Object() {g, s, f, w, first}), String())
            Assert.Equal({"alpha beta", "gamma", "delta", "epsilon"}, wrap("alpha beta gamma delta epsilon", 0))
            Assert.Equal({"alpha", "beta", "gamma", "delta"}, wrap("alpha beta gamma delta", CInt(g.MeasureString("alpha", f).Width) + 2))
            ' A first line narrower than any word stays empty, and the text starts on the next
            ' line.
            Assert.Equal({"", "alpha beta", "gamma"}, wrap("alpha beta gamma", 5))
            ' A CRLF breaks the line even where the words would fit together.
            Assert.Equal({"alpha", "beta", "gamma"}, wrap("alpha" & vbCrLf & "beta gamma", 0))
            ' Empty text gives a single empty line.
            Assert.Equal({""}, wrap("", 0))
        End Using
    End Sub

End Class
