Imports System.IO.Compression
Imports System.Text

''' <summary>
''' Tests of the language packs. Each scenario runs in its own program start through runStart.
''' Paired scenarios make a second start with fresh:=False, so that start reads back the settings
''' the first one saved.
''' </summary>
Public Class LanguageTests

    ''' <summary>
    ''' Writes a language pack: a zip archive whose entries are given as name, text, name, text...
    ''' </summary>
    Private Shared Sub pack(ByVal file As String, ByVal ParamArray entries() As String)
        ' Each entry is written without a byte order mark, and "|n" becomes a line feed, so
        ' "57^Neue Suche|n58^Suchen" is written as two lines.
        Using z As ZipArchive = ZipFile.Open(file, ZipArchiveMode.Create)
            For i As Integer = 0 To entries.Length - 1 Step 2
                Using w As New StreamWriter(z.CreateEntry(entries(i)).Open(), New UTF8Encoding(False))
                    w.Write(entries(i + 1).Replace("|n", vbLf))
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Makes a new folder the working directory, with a German pack (English names, custom search
    ''' strings and replacement search) and packs that must be skipped.
    ''' </summary>
    Private Shared Sub packsHere()
        ' The folder is deleted and made again so a pack written by an earlier scenario, such as
        ' kette.elf, is not read by this start. runStart sets the working directory back once the
        ' scenario ends.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "landanex-packs")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        Directory.SetCurrentDirectory(dir)
        pack("deutsch.elf", "language", "Deutsch|1|1|1|0|1|1|1",
             "interface.txt", "57^Neue Suche|n58^Suchen|n59^Bereit|n60^Karte|n63^UN-Nummer|n65^&Datei|n79^Stoffname|n182^%% Stoffe gefunden",
             "title.txt", "4|SALZSÄURE|SALZSAEURE|n7|ÄTZNATRON|AETZNATRON|n8|NATRONLAUGE|NATRONLAUGE",
             "senten.txt", "_Substance|Stoff|n_ERI|EINSATZKARTE|nT802|ÄTZENDER STOFF, ALKALISCH|nA821|Ätzender Stoff.",
             "rs.txt", "Ä|AE|nÖ|OE|nÜ|UE")
        ' The tests expect none of these three in the language lists: kaputt.elf has a short
        ' language line, doppelt.elf calls itself English, and versteckt.elf is left out as well.
        pack("kaputt.elf", "language", "Kaputt|1")
        pack("doppelt.elf", "language", "English|1|1|1", "interface.txt", "58^Doppelt")
        pack("versteckt.elf", "language", "Versteckt|1|1|0")
    End Sub

    Private Shared Sub choose(ByVal submenu As String, ByVal language As String)
        ui(Sub() menu("Language", submenu, language).PerformClick())
    End Sub

    ''' <summary>
    ''' Joins the texts of the checked items under Language &gt; submenu with commas, or returns an
    ''' empty string if none is checked.
    ''' </summary>
    Private Shared Function checkedIn(ByVal submenu As String) As String
        Return CStr(ui(Function() String.Join(",", menu("Language", submenu).MenuItems.Cast(Of MenuItem).Where(Function(m) m.Checked).Select(Function(m) m.Text))))
    End Function

    <Fact>
    Public Sub InterfaceLanguageSwitchesTextsAndIsKept()
        ' The second start keeps the registry, so it sees the language that the first start chose.
        runStart(GetType(LanguageTests), NameOf(interfaceSwitch_))
        runStart(GetType(LanguageTests), NameOf(interfaceKept_), fresh:=False)
    End Sub

    Private Shared Sub interfaceSwitch_()
        packsHere()
        startProgram()
        waitLoaded()
        Assert.Equal("Deutsch,English", CStr(ui(Function() String.Join(",", menu("Language", "Interface Language").MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text)))))
        Assert.Equal("English", checkedIn("Interface Language"))
        ' The search comes first so the status text, which shows the found count, is translated as
        ' well: string 182 with its %% gives "2 Stoffe gefunden" for the two SODIUM rows.
        SearchTests.search(name:="SODIUM")
        choose("Interface Language", "Deutsch")
        Assert.Equal("Deutsch", checkedIn("Interface Language"))
        Assert.Equal("Suchen", CStr(ui(Function() main("btnSearch").Text)))
        Assert.Equal("Neue Suche", CStr(ui(Function() main("btnReset").Text)))
        Assert.Equal("&Datei", CStr(ui(Function() FormMain.mainform.Menu.MenuItems(0).Text)))
        Assert.Equal("2 Stoffe gefunden", status())
        Dim headers As String = CStr(ui(Function() String.Join(",", CType(main("dgSearch"), DataGrid).TableStyles(0).GridColumnStyles.Cast(Of DataGridColumnStyle).Select(Function(c) c.HeaderText))))
        ' The first column's header is empty, so the joined headers begin with a comma.
        Assert.StartsWith(",UN-Nummer,Stoffname,", headers)
        Assert.Equal("Karte", CStr(ui(Function() FormMain.mainform.m_FormCard.Text)))
        Assert.Equal("Deutsch", Utils.getSetting("interfaceLanguage"))
        ' The current or an unknown language is no change.
        Assert.False(Language.setInterfaceLanguage("Deutsch"))
        Assert.False(Language.setInterfaceLanguage("Klingonisch"))
        ' The data language is still English here, so choosing English is no change.
        Assert.False(Language.setDataLanguage("English"))
    End Sub

    Private Shared Sub interfaceKept_()
        packsHere()
        startProgram()
        waitLoaded()
        Assert.Equal("Suchen", CStr(ui(Function() main("btnSearch").Text)))
        Assert.Equal("Deutsch", checkedIn("Interface Language"))
        ' Only the interface language was switched, so the data language is still English.
        Assert.Equal("English", checkedIn("Data Language"))
    End Sub

    <Fact>
    Public Sub DataLanguageSwitchesNamesAndCardAndIsKept()
        runStart(GetType(LanguageTests), NameOf(dataSwitch_))
        runStart(GetType(LanguageTests), NameOf(dataKept_), fresh:=False)
    End Sub

    Private Shared Function card() As String
        Return CStr(ui(Function() control(FormMain.mainform.m_FormCard, "rtbCard").Text))
    End Function

    Private Shared Sub dataSwitch_()
        packsHere()
        startProgram()
        waitLoaded()
        SearchTests.search(number:="1823")
        Dim grid As DataGrid = CType(main("dgSearch"), DataGrid)
        ' A double click on the third column of the first row opens the card. The point is the
        ' cell's corner moved 20 right and 5 down, so it falls inside the cell.
        click(grid, CType(ui(Function() grid.GetCellBounds(0, 2).Location + New Size(20, 5)), Point), 2)
        waitFor(Function() card().Contains("CORROSIVE SUBSTANCE, ALKALINE"), "the English card")
        choose("Data Language", "Deutsch")
        Assert.Equal("Deutsch", checkedIn("Data Language"))
        Assert.Equal("Deutsch", Utils.getSetting("dataLanguage"))
        ' The open card changes at once: labels and sentences from the pack, the rest as before.
        Assert.StartsWith("Stoff" & vbTab & "ÄTZNATRON", card())
        Assert.Contains("ÄTZENDER STOFF, ALKALISCH", card())
        Assert.Contains("Ätzender Stoff.", card())
        ' The name list and the grid: names from the pack, with the English name beside them.
        Assert.Contains("ÄTZNATRON", CType(ui(Function() CType(main("cbName"), ComboBox).Items.Cast(Of String).ToArray()), String()))
        ' Column tr of the grid's view holds the pack's name followed by the English name in
        ' brackets.
        Assert.Equal("ÄTZNATRON (SODIUM HYDROXIDE, SOLID)", CStr(ui(Function() CType(grid.DataSource, DataView)(0)("tr"))))
        ' Typed names are matched on the pack's search strings, after its replacements.
        SearchTests.search(name:="AETZ")
        ' AETZ matches the search string AETZNATRON as typed. ÄTZ matches it only after rs.txt
        ' turns Ä into AE. SALZS matches SALZSAEURE of 1789.
        Assert.Equal("1823", SearchTests.found())
        SearchTests.search(name:="ÄTZ")
        Assert.Equal("1823", SearchTests.found())
        SearchTests.search(name:="SALZS")
        Assert.Equal("1789", SearchTests.found())
        ' Back in English the search matches no row, and the selected choices print an empty page.
        choose("Data Language", "English")
        ' SALZS, the last search, finds no row by the English names, so each selected choice
        ' prints one empty page.
        Assert.Equal({""}, PrintTests.printed("optPrintSelEric"))
        Assert.Equal({""}, PrintTests.printed("optPrintSelEricSubst"))
        ' Deutsch is chosen again so that the saved data language is Deutsch for the second start.
        choose("Data Language", "Deutsch")
    End Sub

    Private Shared Sub dataKept_()
        packsHere()
        startProgram()
        waitLoaded()
        Assert.Equal("Deutsch", checkedIn("Data Language"))
        SearchTests.search(name:="NATRONL")
        ' NATRONL matches NATRONLAUGE, a search string of the kept pack, so the pack is in use
        ' again straight after the start.
        Assert.Equal("1824", SearchTests.found())
    End Sub

    <Fact>
    Public Sub PacksWithBadOrTakenNamesAreSkipped()
        runStart(GetType(LanguageTests), NameOf(packsSkipped_))
    End Sub

    Private Shared Sub packsSkipped_()
        packsHere()
        startProgram()
        waitLoaded()
        Assert.Equal({"Deutsch", "English"}, Language.dataList())
        Assert.Equal({"Deutsch", "English"}, Language.interfaceList())
        ' English stays the built-in pack, not the one that takes its name.
        Assert.True(Language.setInterfaceLanguage("Deutsch"))
        Assert.True(Language.setInterfaceLanguage("English"))
        Assert.Equal("Find Now", Language.getInterfaceString(IS_Find_Now))
    End Sub

    <Fact>
    Public Sub ReplacementPairsApplyInOrder()
        runStart(GetType(LanguageTests), NameOf(replacement_))
    End Sub

    Private Shared Sub replacement_()
        packsHere()
        ' kette.elf chains three replacements: A to B, B to C, then CC to D.
        pack("kette.elf", "language", "Kette|1|0|1|0|0|0|1", "title.txt", "1|A", "senten.txt", "", "rs.txt", "A|B|nB|C|nCC|D")
        startProgram()
        waitLoaded()
        choose("Data Language", "Kette")
        ' Applied one pair after another in file order, A-CC becomes B-CC, then C-CC, then C-D.
        ' Replacing all pairs at once in the original text would give B-D.
        Assert.Equal("C-D", EriRes.getSearchWithReplacement("A-CC"))
    End Sub

End Class
