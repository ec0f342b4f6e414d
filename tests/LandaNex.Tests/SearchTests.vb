Imports System.Reflection

Public Class SearchTests

    ''' <summary>
    ''' Fills the search fields as a user types them, chooses any or all, and presses Find Now.
    ''' </summary>
    Friend Shared Sub search(Optional ByVal name As String = "", Optional ByVal number As String = "", Optional ByVal hin As String = "", Optional ByVal label As String = "", Optional ByVal eric As String = "", Optional ByVal all As Boolean = False, Optional ByVal press As Boolean = True)
        ui(Sub()
               ' Typing leaves no item of the name list picked.
               CType(main("cbName"), ComboBox).SelectedIndex = -1
               main("cbName").Text = name
               main("cbNumber").Text = number
               main("cbHIN").Text = hin
               main("cbLabel").Text = label
               main("cbERIC").Text = eric
               CType(main(If(all, "rbAll", "rbAny")), RadioButton).Checked = True
           End Sub)
        If press Then ui(Sub() CType(main("btnSearch"), Button).PerformClick())
    End Sub

    ''' <summary>
    ''' The UN numbers of the rows the grid shows, in order, or "" when the grid is hidden.
    ''' </summary>
    Friend Shared Function found() As String
        Return CStr(ui(Function()
                           Dim grid As DataGrid = CType(main("dgSearch"), DataGrid)
                           If Not grid.Visible Then Return ""
                           Return String.Join(",", CType(grid.DataSource, DataView).Cast(Of DataRowView).Select(Function(r) CStr(r("n"))).OrderBy(Function(n) n))
                       End Function))
    End Function

    Private Shared Function rowFilter() As String
        Return CStr(ui(Function() CType(CType(main("dgSearch"), DataGrid).DataSource, DataView).RowFilter))
    End Function

    Private Shared Sub startLoaded()
        startProgram()
        waitLoaded()
    End Sub

    <Fact>
    Public Sub SearchUnderAnyAndAll()
        runStart(GetType(SearchTests), NameOf(searchUnderAnyAndAll_))
    End Sub

    Private Shared Sub searchUnderAnyAndAll_()
        startLoaded()
        search(name:="sodium")
        Assert.Equal("1823,1824", found())
        Assert.Equal("2 substances found", status())
        search(number:="1090", hin:="80")
        Assert.Equal("1090,1789,1823,1824,1830", found())
        search(hin:="80", label:="8", eric:="8-2", all:=True)
        Assert.Equal("1823,1824", found())
        search(number:="1830", hin:="80", all:=True)
        Assert.Equal("1830", found())
        Assert.Equal("1 Record found", status())
        search(number:="1830", hin:="33", all:=True)
        Assert.Equal("", found())
        Assert.Equal("No substances matching your criteria have been found.", status())
        ' Enter in a field searches too; a picked name matches exactly, not as a prefix.
        search(press:=False)
        ui(Sub() CType(main("cbName"), ComboBox).SelectedItem = "SODIUM HYDROXIDE, SOLID")
        keyUp(main("cbName"), Keys.Enter)
        Assert.Equal("1823", found())
        Assert.Equal("t='SODIUM HYDROXIDE, SOLID'", rowFilter())
    End Sub

    <Fact>
    Public Sub SearchMistakesShowTheirMessageAndClearTheResult()
        runStart(GetType(SearchTests), NameOf(searchMistakes_))
    End Sub

    Private Shared Sub searchMistakes_()
        startLoaded()
        Dim mistakes As New Dictionary(Of String, String) From {
            {"12a", "Only an integer can be used as UN Number."},
            {"SO*DIUM", "Wildcard * can be used only as the first character in Substance name."},
            {"SO%DIUM", "Wildcard % can be used only as the first character in Substance name."}}
        For Each m As KeyValuePair(Of String, String) In mistakes
            search(name:="PROPANE")
            Assert.Equal("1978", found())
            If m.Key = "12a" Then search(number:=m.Key, press:=False) Else search(name:=m.Key, press:=False)
            uiAsync(Sub() CType(main("btnSearch"), Button).PerformClick())
            Assert.Equal(m.Value, closeMessageBox())
            Assert.Equal("", found())
        Next
        search()
        Assert.Equal("Please select at least one search criterion", status())
        search(name:="*ACID")
        Assert.Equal("1789,1830", found())
    End Sub

    <Fact>
    Public Sub NewSearchClearsFieldsAndResult()
        runStart(GetType(SearchTests), NameOf(newSearch_))
    End Sub

    Private Shared Sub newSearch_()
        startLoaded()
        search(name:="SODIUM", hin:="80", label:="8")
        Assert.NotEqual("", found())
        ui(Sub() CType(main("btnReset"), Button).PerformClick())
        Assert.Equal("", found())
        Assert.Equal("Ready", status())
        For Each field As String In {"cbName", "cbNumber", "cbHIN", "cbLabel", "cbERIC"}
            Assert.Equal("", CStr(ui(Function() main(field).Text)))
        Next
        ' Escape in the result grid presses New Search, the form's cancel button, and the keys after
        ' it reach Name; so too after a click on a row.
        search(number:="1203")
        Assert.Equal("1203", found())
        key("Escape")
        waitFor(Function() found() = "", "the result to go")
        Assert.Equal("", CStr(ui(Function() main("cbNumber").Text)))
        key("s o d Return")
        waitFor(Function() found() = "1823,1824", "the search typed in Name")
        Dim grid As DataGrid = CType(main("dgSearch"), DataGrid)
        click(grid, CType(ui(Function() grid.GetCellBounds(1, 2).Location + New Size(20, 5)), Point))
        Threading.Thread.Sleep(1000)
        key("Escape")
        waitFor(Function() found() = "", "the result to go after a click on a row")
        Assert.Equal("", CStr(ui(Function() main("cbName").Text)))
        ' When another substance takes the clicked row, no cell's text box is left showing old text:
        ' each shown box stands in a row and holds its column's text of that row.
        key("s Return")
        waitFor(Function() found() = "1823,1824,1830", "the search after the click")
        Assert.Equal("", CStr(ui(Function()
                                     Dim wrong As String = ""
                                     For Each column As DataGridTextBoxColumn In grid.TableStyles(0).GridColumnStyles
                                         Dim box As TextBox = column.TextBox
                                         Dim ht As DataGrid.HitTestInfo = grid.HitTest(box.Left, box.Top)
                                         If box.Visible AndAlso (ht.Type <> DataGrid.HitTestType.Cell OrElse CStr(grid(ht.Row, grid.TableStyles(0).GridColumnStyles.IndexOf(column))) <> box.Text) Then wrong &= box.Text & ";"
                                     Next
                                     Return wrong
                                 End Function)))
    End Sub

    <Fact>
    Public Sub CardShowsSubstanceAndItsInstructionsAgainAfterClosing()
        runStart(GetType(SearchTests), NameOf(card_))
    End Sub

    Private Shared Sub card_()
        startLoaded()
        ' A search with rows, one with none, then one with rows again: a click on the row of 1824,
        ' the second row, and Return open its card.
        search(name:="S")
        search(name:="SZZZ")
        search(name:="SODIUM")
        Dim grid As DataGrid = CType(main("dgSearch"), DataGrid)
        Dim card As FormCard = FormMain.mainform.m_FormCard
        Dim cell = Function(row As Integer) CType(ui(Function() grid.GetCellBounds(row, 2).Location + New Size(20, 5)), Point)
        Dim cardText = Function() As String
                           waitFor(Function() CBool(ui(Function() card.Visible)), "the card")
                           Return CStr(ui(Function() control(card, "rtbCard").Text))
                       End Function
        click(grid, cell(1))
        Threading.Thread.Sleep(1000)
        key("Return")
        Assert.StartsWith("Substance" & vbTab & "SODIUM HYDROXIDE SOLUTION", cardText())
        ui(Sub() card.Close())
        ' A double-click on the row of 1824, the second row.
        click(grid, cell(1), 2)
        Dim text As String = cardText()
        Assert.StartsWith("Substance" & vbTab & "SODIUM HYDROXIDE SOLUTION", text)
        For Each part As String In {"UN No." & vbTab & "1824", "HIN" & vbTab & "80", "ADR label" & vbTab & "8",
                                    "Classification code" & vbTab & "C5", "Packing group" & vbTab & "II", "ERIC" & vbTab & "8-2",
                                    "Def." & vbTab & "Yes", "EMERGENCY RESPONSE INTERVENTION CARD", "CORROSIVE SUBSTANCE, ALKALINE",
                                    "1. Characteristics", "Reacts violently with acids and gives off heat.", "5. First aid"}
            Assert.Contains(part, text)
        Next
        Assert.DoesNotContain("Move the casualty", text)
        ui(Sub() card.Close())
        Assert.False(CBool(ui(Function() card.Visible)))
        ' A click on the row of 1823, then Return a while later.
        click(grid, cell(0))
        Threading.Thread.Sleep(1000)
        key("Return")
        text = cardText()
        Assert.Contains("SODIUM HYDROXIDE, SOLID", text)
        Assert.Contains("Def." & vbTab & vbLf, text.Replace(vbCr, ""))
        Assert.Contains("Classification code" & vbTab & "C6", text)
        ' Two clicks on a header sort the grid one way and back.
        ui(Sub() card.Close())
        Dim header As Point = CType(ui(Function() grid.GetCellBounds(0, 2).Location - New Size(-20, 10)), Point)
        click(grid, header)
        click(grid, header)
        Assert.Equal("1823,1824", found())
        Assert.False(FormMain.mainform.IsDisposed)
    End Sub

    <Fact>
    Public Sub GridTipShowsTextWiderThanItsColumn()
        runStart(GetType(SearchTests), NameOf(gridTip_))
    End Sub

    Private Shared Sub gridTip_()
        startLoaded()
        search(number:="1830")
        Dim grid As DataGrid = CType(main("dgSearch"), DataGrid)
        Dim tip As ToolTip = CType(FormMain.mainform.GetType.GetField("_tTip", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(FormMain.mainform), ToolTip)
        Dim hover = Function(column As String, width As Integer) As String
                        Return CStr(ui(Function()
                                           Dim style As DataGridColumnStyle = grid.TableStyles(0).GridColumnStyles(column)
                                           style.Width = width
                                           Dim cell As Rectangle = grid.GetCellBounds(0, grid.TableStyles(0).GridColumnStyles.IndexOf(style))
                                           GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, New Object() {New MouseEventArgs(MouseButtons.None, 0, cell.X + 2, cell.Y + 2, 0)})
                                           Return tip.GetToolTip(grid)
                                       End Function))
                    End Function
        Assert.Equal("", hover("tr", 400))
        Assert.Equal("SULPHURIC ACID with more than 51% acid", hover("tr", 40))
    End Sub

    <Fact>
    Public Sub FilterRules()
        runStart(GetType(SearchTests), NameOf(filterRules_))
    End Sub

    Private Shared Sub filterRules_()
        startLoaded()
        ' The UN number is zero-padded to four digits.
        search(number:=" 79 ")
        Assert.Equal("n='0079'", rowFilter())
        ' A quote in a name is doubled, so it stays one literal.
        search(name:="O'NEIL", label:="8")
        Assert.Equal("l='8' or tz like 'O''NEIL*'", rowFilter())
        Assert.Equal("1789,1823,1824,1830", found())
        ' A typed name is matched on tz, where lower-case letters of the title are masked.
        search(name:="SULPHURIC ACID")
        Assert.Equal("1830", found())
        search(name:="SULPHURIC ACID with")
        Assert.Equal("", found())
        ' A search repeated unchanged keeps its filter and refreshes the status.
        search(hin:="33")
        ui(Sub() FormMain.mainform.GetType.GetMethod("setStatus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(FormMain.mainform, New Object() {"x"}))
        search(hin:="33")
        Assert.Equal("2 substances found", status())
    End Sub

    <Fact>
    Public Sub StringKeyGroups()
        runStart(GetType(SearchTests), NameOf(stringKeyGroups_))
    End Sub

    Private Shared Sub stringKeyGroups_()
        startLoaded()
        ' A second character "-" makes a response code, a leading T a card title, a leading "_" a
        ' label, and anything else a sentence grouped by its second character.
        Assert.Equal("T301,A100,A311,A312,B100,B311,C100,C101,D100,D311,D312,E100,E101", EriRes.getString("3-1"))
        Assert.Equal("FLAMMABLE LIQUID", EriRes.getString("T301"))
        Assert.Equal("ERIC", EriRes.getString("_ERIC"))
        Assert.Equal("Corrosive liquid that gives off irritating fumes.", EriRes.getString("A811"))
        Assert.Equal(String.Empty, EriRes.getString("A1"))
        Assert.Null(EriRes.getString("T999"))
        Assert.Null(EriRes.getString("9-9"))
        Assert.Null(EriRes.getString("Q999"))
    End Sub

End Class
