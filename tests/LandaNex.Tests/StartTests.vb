''' <summary>
''' Tests that the program starts, loads its catalogue, asks for the disclaimer at first start,
''' opens the Help forms, and reopens its window where it was left. Each Fact passes one private
''' shared method to runStart, which runs it. These methods start the program with startProgram and
''' wait with waitLoaded, then drive the forms through ui and uiAsync.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartLoadsTheCatalogue()
        runStart(GetType(StartTests), NameOf(startLoadsTheCatalogue_))
    End Sub

    Private Shared Sub startLoadsTheCatalogue_()
        startProgram()
        waitLoaded()
        Dim grid As DataGrid = CType(main("dgSearch"), DataGrid)
        Dim view As DataView = CType(ui(Function() grid.DataSource), DataView)
        ' The loaded view holds one row for each line of subst.txt.
        Assert.Equal(File.ReadAllLines(dataFile("subst.txt")).Length, view.Count)
        Assert.Equal("Ready", status())
        Assert.Equal(9, CType(main("cbNumber"), ComboBox).Items.Count)
        ' The form takes real mouse input once loaded: a click on Find Now with no criterion.
        click(main("btnSearch"), New Point(20, 10))
        waitFor(Function() status() = "Please select at least one search criterion", "a click on Find Now")
    End Sub

    <Fact>
    Public Sub DisclaimerOpensAtFirstStartAndAgreeingIsKept()
        runStart(GetType(StartTests), NameOf(disclaimerOpensAtFirstStart_))
    End Sub

    Private Shared Sub disclaimerOpensAtFirstStart_()
        Utils.deleteSetting("DisclaimerShown")
        startProgram()
        Dim f As Form = waitForm("FormDisclaimer")
        Assert.Equal("Disclaimer", CStr(ui(Function() f.Text)))
        ui(Sub() CType(control(f, "cmdAgree"), Button).PerformClick())
        ' The program only finishes loading once the disclaimer is answered, so waitLoaded comes
        ' after the Agree click.
        waitLoaded()
        Assert.Equal("1", Utils.getSetting("DisclaimerShown"))
    End Sub

    <Fact>
    Public Sub HelpMenuShowsAboutWithDataDateAndDisclaimer()
        runStart(GetType(StartTests), NameOf(helpMenu_))
    End Sub

    Private Shared Sub helpMenu_()
        startProgram()
        waitLoaded()
        ' The click goes through uiAsync so the test can go on to find and close the form that
        ' About opens.
        uiAsync(Sub() menu("Help", "About").PerformClick())
        Dim about As Form = waitForm("FormAbout")
        Dim dataDate As String = Language.getDataDate()
        Assert.NotEqual(String.Empty, dataDate)
        Assert.Equal("Database date: " & dataDate, CStr(ui(Function() control(about, "lblDate").Text)))
        ui(Sub() CType(control(about, "cmdOK"), Button).PerformClick())
        uiAsync(Sub() menu("Help", "Disclaimer").PerformClick())
        Dim disclaimer As Form = waitForm("FormDisclaimer")
        ui(Sub() CType(control(disclaimer, "cmdAgree"), Button).PerformClick())
        waitFor(Function() Not CBool(ui(Function() disclaimer.Visible)), "disclaimer closed")
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgramAndTheWindowReopensWhereItWas()
        runStart(GetType(StartTests), NameOf(exitAndMoveWindow_))
        runStart(GetType(StartTests), NameOf(windowReopensWhereItWas_), fresh:=False)
    End Sub

    Private Shared Sub exitAndMoveWindow_()
        startProgram()
        waitLoaded()
        ' The bounds are set before Exit so that they are the ones kept for the next start.
        ui(Sub() FormMain.mainform.Bounds = New Rectangle(40, 30, 700, 450))
        ui(Sub() menu("File", "Exit").PerformClick())
        waitFor(Function() FormMain.mainform.IsDisposed, "program ended")
    End Sub

    Private Shared Sub windowReopensWhereItWas_()
        startProgram()
        waitLoaded()
        Assert.Equal(New Rectangle(40, 30, 700, 450), CType(ui(Function() FormMain.mainform.Bounds), Rectangle))
    End Sub

End Class
