' Loads the program's text resources from line-based files with |-separated fields and keeps them
' in shared state. Keyed strings go into an in-memory XML tree, title texts into arrays indexed by
' numeric id, and substance rows into a DataSet whose schema comes from subst.xsd. Combo boxes are
' filled while files are read, and a data grid gets a read-only column layout over the substance
' table. initSubstances must create the table before loadSubstances adds rows, and those rows copy
' their names from the title arrays that initTitleCombo fills. One shared line counter spans all
' loaders and calls showProgress every 100 or 200 lines.
Imports Microsoft.VisualBasic

Imports System.Xml
Imports System.Data
Imports System.IO

Friend Class EriRes
    Friend Shared parentForm As Form

    ''' <summary>
    ''' Holds every keyed string under a doc root with sections c, t, e and i. updateString writes
    ''' to it and getString reads from it, and both route a key to its section the same way.
    ''' </summary>
    Private Shared estr As XmlDocument = createStringsStorage()
    ''' <summary>
    ''' aTitles, sTitles and eTitles are parallel arrays indexed by numeric title id, so ids read
    ''' from the data files must lie between 0 and 30000.
    ''' </summary>
    Private Shared aTitles(30000) As String
    Private Shared sTitles(30000) As String
    Private Shared eTitles(30000) As String
    Private Shared eTitlesInited As Boolean = False

    ''' <summary>
    ''' Counts lines read across every loader, so progress steps carry on from where the previous
    ''' loader stopped; only resetLineCounter zeroes it.
    ''' </summary>
    Private Shared lineNo As Integer = 0
    ''' <summary>
    ''' Empty until initSubstances reads subst.xsd into it. The loaders work on its first table, and
    ''' the grid views its table named ts.
    ''' </summary>
    Private Shared ds As New DataSet("dd")

    ''' <summary>
    ''' Pairs of search text and replacement for the data language, or Nothing when that language
    ''' uses no replacement search.
    ''' </summary>
    Private Shared m_searchReplacementTable(,) As String


    ''' <summary>
    ''' Builds the empty tree with the four fixed section elements; updateString assumes they exist
    ''' and only adds d elements beneath them.
    ''' </summary>
    Private Shared Function createStringsStorage() As XmlDocument
        Dim doc As String = "<?xml version=""1.0"" standalone=""yes""?>" + vbCrLf +
         "<doc>" + vbCrLf +
         " <c />" + vbCrLf +
         " <t />" + vbCrLf +
         " <e />" + vbCrLf +
         " <i />" + vbCrLf +
         "</doc>"
        Dim estr As New XmlDocument
        estr.LoadXml(doc)
        Return estr
    End Function

    ''' <summary>
    ''' Stores val under key, overwriting an existing entry's v attribute unless addOnly is set, in
    ''' which case a new entry is always appended. Errors, such as a key shorter than two
    ''' characters, are caught and shown in a message box instead of being raised.
    ''' </summary>
    Private Shared Sub updateString(ByVal key As String, ByVal val As String, Optional ByVal addOnly As Boolean = False)
        Try
            Dim nodeName, subKey As String
            ' Routing is checked in this order: a second character of - selects section c grouped
            ' by the first character (A-1 goes to group A, and so does T-1 go to group T); a
            ' leading T selects section t grouped by the second character (TX5 goes to group X); a
            ' leading _ puts the entry straight under section i; anything else goes to section e
            ' grouped by the second character (E5a goes to group 5).
            If key.Substring(1, 1) = "-" Then
                nodeName = "c"
                subKey = key.Substring(0, 1)
            Else
                If key.Substring(0, 1) = "T" Then
                    subKey = key.Substring(1, 1)
                    nodeName = "t"
                Else
                    If key.Substring(0, 1) = "_" Then
                        subKey = ""
                        nodeName = "i"
                    Else
                        subKey = key.Substring(1, 1)
                        nodeName = "e"
                    End If
                End If
            End If

            Dim root As XmlElement = Nothing
            For Each node As XmlElement In estr.DocumentElement.ChildNodes
                If node.Name = nodeName Then
                    root = node
                    Exit For
                End If
            Next
            Dim group As XmlElement

            If subKey <> "" Then
                group = Nothing
                For Each no As XmlElement In root.ChildNodes
                    If no.GetAttribute("k") = subKey Then
                        group = no
                        Exit For
                    End If
                Next
                ' Groups are created on first use, each as a d element whose k attribute is the
                ' group character.
                If IsNothing(group) Then
                    group = estr.CreateElement("d")
                    root.AppendChild(group)
                    Dim attr As XmlAttribute = estr.CreateAttribute("k")
                    attr.Value = subKey
                    group.Attributes.Append(attr)
                End If
            Else
                group = root
            End If

            If IsNothing(group) Then Throw New Exception("root node " & subKey & " not found")

            ' With addOnly the lookup is skipped, so a repeated key yields a second entry;
            ' getString returns the first match, so the earliest value wins.
            If Not addOnly Then
                For Each no As XmlElement In group.ChildNodes
                    If no.GetAttribute("k") = key Then
                        no.SetAttribute("v", val)
                        Return
                    End If
                Next
            End If

            ' Each entry is a d element carrying the full key in k and the text in v.
            Dim item As XmlElement = estr.CreateElement("d")
            group.AppendChild(item)
            Dim itemAttr As XmlAttribute = estr.CreateAttribute("k")
            itemAttr.Value = key
            item.Attributes.Append(itemAttr)
            itemAttr = estr.CreateAttribute("v")
            itemAttr.Value = val
            item.Attributes.Append(itemAttr)


        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Looks a key up with the same section and group routing as updateString. Returns String.Empty
    ''' for keys shorter than three characters and Nothing when the section, group or key is absent.
    ''' </summary>
    Friend Shared Function getString(ByVal key As String) As String
        If key.Length < 3 Then Return String.Empty

        Try
            Dim nodeName, subKey As String
            If key.Substring(1, 1) = "-" Then
                nodeName = "c"
                subKey = key.Substring(0, 1)
            Else
                If key.Substring(0, 1) = "T" Then
                    subKey = key.Substring(1, 1)
                    nodeName = "t"
                Else
                    If key.Substring(0, 1) = "_" Then
                        subKey = ""
                        nodeName = "i"
                    Else
                        subKey = key.Substring(1, 1)
                        nodeName = "e"
                    End If
                End If
            End If


            Dim root As XmlElement = Nothing
            For Each node As XmlElement In estr.DocumentElement.ChildNodes
                If node.Name = nodeName Then
                    root = node
                    Exit For
                End If
            Next

            Dim group As XmlElement
            If subKey <> "" Then
                group = Nothing
                If IsNothing(root) Then Return Nothing
                For Each no As XmlElement In root.ChildNodes
                    If no.GetAttribute("k") = subKey Then
                        group = no
                        Exit For
                    End If
                Next
            Else
                group = root
            End If

            If IsNothing(group) Then Return Nothing
            For Each no As XmlElement In group.ChildNodes
                If no.GetAttribute("k") = key Then
                    Return no.GetAttribute("v")
                End If
            Next

        Catch ex As System.Exception
            MsgBox(ex.ToString)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the search form of a title by turning each lowercase character into ~ and keeping
    ''' every other character, so Acetone becomes A~~~~~~.
    ''' </summary>
    Private Shared Function getSearchString(ByVal s As String) As String
        Dim sa() As Char = s.ToCharArray
        For i As Integer = 0 To sa.Length - 1
            If Char.IsLower(sa(i)) Then sa(i) = "~"c
        Next
        Return New String(sa)
    End Function

    ''' <summary>
    ''' Adds every line of the named file to the combo in file order, blank lines included.
    ''' </summary>
    Friend Shared Sub initCombo(ByVal cc As ComboBox.ObjectCollection, ByVal filename As String, ByVal loadingLabel As String)
        Application.DoEvents()
        Dim r As StringReader = Utils.getStringReader(filename)
        Dim v As String
        Do
            v = r.ReadLine()
            If Not IsNothing(v) Then
                cc.Add(v)
            End If
            ' The counter also advances on the final read that returns Nothing, so each file adds
            ' one more than its line count.
            lineNo += 1
            If lineNo Mod 100 = 0 Then showProgress()
        Loop Until v Is Nothing
        r.Close()
    End Sub

    ''' <summary>
    ''' Starts the combo with a blank item, then reads key|text lines from er.txt, listing each key
    ''' and registering its text in append-only mode. A line without | fails on ss(1), and that
    ''' exception is not caught here.
    ''' </summary>
    Friend Shared Sub initEricCombo(ByVal cc As ComboBox.ObjectCollection)
        Application.DoEvents()
        cc.Add("")
        Dim r As StringReader = Utils.getStringReader("er.txt")
        Dim v As String
        Do
            v = r.ReadLine()
            If Not IsNothing(v) Then
                Dim ss() As String = Split(v, "|")
                cc.Add(ss(0))
                updateString(ss(0), ss(1), True)
            End If
            lineNo += 1
            If lineNo Mod 100 = 0 Then showProgress()
        Loop Until v Is Nothing
        r.Close()
    End Sub

    ''' <summary>
    ''' Fills eTitles from the English title.txt, where each line is id|title.
    ''' </summary>
    Private Shared Sub initEnglishNames()
        Dim r As StringReader = Utils.getStringReader("title.txt", Language.ENGLISH)
        Dim v As String
        Do
            v = r.ReadLine()
            If Not IsNothing(v) Then
                Dim ss() As String = Split(v, "|")
                eTitles(CInt(ss(0))) = ss(1)
            End If
            lineNo += 1
            If lineNo Mod 200 = 0 Then
                showProgress()
            End If
        Loop Until v Is Nothing
        r.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the title combo for the current data language with a blank first entry, storing
    ''' display titles in aTitles and their search forms in sTitles under each id. The search form
    ''' is the third field when the language supplies custom search strings, and otherwise the
    ''' getSearchString result of the title.
    ''' </summary>
    Friend Shared Sub initTitleCombo(ByVal cc As ComboBox.ObjectCollection)
        Application.DoEvents()

        cc.Clear()
        cc.Add("")

        ' English names are loaded first when the data language is English or shows English names
        ' beside its own.
        If (Language.dataLanguage Is Language.ENGLISH Or Language.dataLanguage.isNeedEnglishName) And Not eTitlesInited Then initEnglishNames()

        Dim r As StringReader = Utils.getStringReader("title.txt", Language.dataLanguage)
        Dim customSearch As Boolean = Language.dataLanguage.isCustomSearchString
        Dim v As String
        Do
            v = r.ReadLine()
            If Not IsNothing(v) Then
                Dim ss() As String = Split(v, "|")
                Dim t As String = ss(1)
                Dim ind As Integer = CInt(ss(0))
                aTitles(ind) = t
                cc.Add(t)
                If customSearch Then
                    t = ss(2)
                Else
                    t = getSearchString(t)
                End If
                sTitles(ind) = t
            End If
            lineNo += 1
            If lineNo Mod 200 = 0 Then showProgress()
        Loop Until v Is Nothing
        r.Close()
        ' The replacement table depends on the data language, so it is rebuilt together with the
        ' titles.
        initReplacementTable()
    End Sub
    ''' <summary>
    ''' Appends one row per line of subst.txt to the first table, so the table must exist and the
    ''' title arrays must be filled before this runs.
    ''' </summary>
    Friend Shared Sub loadSubstances()
        Application.DoEvents()
        Dim dr As DataRowCollection = ds.Tables(0).Rows
        Dim r As StringReader = Utils.getStringReader("subst.txt")
        Dim v As String
        Dim tvalue As Integer
        Dim drow As DataRow
        Dim needEnglishName As Boolean = Language.dataLanguage.isNeedEnglishName
        Dim defaultText As String = Language.getInterfaceString(IS_Yes)

        Do
            v = r.ReadLine()
            If Not IsNothing(v) Then
                Dim ss() As String = Split(v, "|")
                drow = ds.Tables(0).NewRow
                ' Fields are assigned to columns by position, and the first field is the title id
                ' used to look up the name columns below.
                drow.ItemArray = ss
                tvalue = CInt(ss(0))
                drow.Item("t") = aTitles(tvalue)
                drow.Item("tz") = sTitles(tvalue)
                ' Any non-empty description is replaced by the IS_Yes text, and empty ones
                ' stay empty.
                If Len(drow.Item("d")) > 0 Then drow.Item("d") = defaultText

                ' With English names shown, tr combines both names: title Aceton with English name
                ' Acetone gives Aceton (Acetone).
                If needEnglishName Then
                    drow.Item("tr") = aTitles(tvalue) & " (" & eTitles(tvalue) & ")"
                Else
                    drow.Item("tr") = aTitles(tvalue)
                End If

                dr.Add(drow)
            End If
            lineNo += 1
            If lineNo Mod 200 = 0 Then showProgress()
        Loop Until v Is Nothing
        r.Close()
    End Sub
    ''' <summary>
    ''' Reads key|text lines from the data language's senten.txt into the string store. firstTime is
    ''' passed as addOnly, so an initial load appends without lookups, while later loads overwrite
    ''' existing keys in place.
    ''' </summary>
    Friend Shared Sub loadSentences(Optional ByVal firstTime As Boolean = False)
        Application.DoEvents()

        Dim r As StringReader = Utils.getStringReader("senten.txt", Language.dataLanguage)
        Dim v As String
        Do
            v = r.ReadLine()

            If Not IsNothing(v) Then
                Dim ss() As String = Split(v, "|")
                updateString(ss(0), ss(1), firstTime)
            End If
            lineNo += 1
            If lineNo Mod 100 = 0 Then showProgress()
        Loop Until IsNothing(v)
        r.Close()
    End Sub
    ''' <summary>
    ''' Reads the table schema from subst.xsd into the shared DataSet, attaches a read-only column
    ''' layout for table ts to the grid, and returns that table's default view.
    ''' </summary>
    Friend Shared Function initSubstances(ByRef dgSearch As DataGrid) As DataView
        Application.DoEvents()
        Dim schemaReader As XmlTextReader = New XmlTextReader(Utils.getStringReader("subst.xsd"))

        ds.ReadXmlSchema(schemaReader)
        schemaReader.Close()

        dgSearch.RowHeadersVisible = False
        Dim ts As New DataGridTableStyle
        ts.MappingName = "ts"
        ' A zero-width column keeps the leading column hidden. It is mapped to the title id, as
        ' Mono fails on a second header click (sorting) when a column is unmapped.
        initGridColumn(ts, "i", "", 0)
        ' Widths are in pixels, and header texts are taken from the interface language when this
        ' runs.
        initGridColumn(ts, "n", Language.getInterfaceString(IS_UN_Number), 35)
        initGridColumn(ts, "tr", Language.getInterfaceString(IS_Substance_Name), 165)
        initGridColumn(ts, "h", Language.getInterfaceString(IS_HIN1), 26)
        initGridColumn(ts, "l", Language.getInterfaceString(IS_ADR_Label1), 60)
        initGridColumn(ts, "ac", Language.getInterfaceString(IS_ADR_Classification), 96)
        initGridColumn(ts, "r", Language.getInterfaceString(IS_ERIC1), 28)
        initGridColumn(ts, "d", Language.getInterfaceString(IS_Default), 38)

        dgSearch.TableStyles.Add(ts)
        Return ds.Tables("ts").DefaultView
    End Function
    ''' <summary>
    ''' Returns a new view over table ts with the given filter and sort expressions, showing current
    ''' rows only. Each view is separate, so one caller's filter does not change another's.
    ''' </summary>
    Friend Shared Function getDataview(ByVal filter As String, ByVal sort As String) As DataView
        Return New DataView(ds.Tables("ts"), filter, sort, DataViewRowState.CurrentRows)
    End Function
    ''' <summary>
    ''' Rewrites every non-empty d cell with the current IS_Yes text, so the marker follows an
    ''' interface language change without rereading subst.txt.
    ''' </summary>
    Friend Shared Sub reloadDefaultString()
        Dim dr As DataRowCollection = ds.Tables(0).Rows
        Dim drow As DataRow
        Dim defaultText As String = Language.getInterfaceString(IS_Yes)
        For Each drow In dr
            If Len(drow.Item("d")) > 0 Then drow.Item("d") = defaultText
        Next
    End Sub
    ''' <summary>
    ''' Refreshes the name columns t, tz and tr of existing rows from the title arrays, so rows pick
    ''' up titles reloaded by initTitleCombo without rereading subst.txt.
    ''' </summary>
    Friend Shared Sub reloadSubstances()
        Application.DoEvents()

        Dim dr As DataRowCollection = ds.Tables(0).Rows
        Dim drow As DataRow
        Dim tvalue As Integer
        Dim needEnglishName As Boolean = Language.dataLanguage.isNeedEnglishName

        For Each drow In dr
            tvalue = CInt(drow.Item(0)) 'item("n") will be changed, so, use ordinal
            Dim s As String = aTitles(tvalue)
            drow.Item("t") = s
            drow.Item("tz") = sTitles(tvalue)
            If needEnglishName Then
                drow.Item("tr") = s & " (" & eTitles(tvalue) & ")"
            Else
                drow.Item("tr") = s
            End If
            lineNo += 1
            If lineNo Mod 200 = 0 Then showProgress()
        Next
    End Sub
    Private Shared Sub showProgress()
    End Sub

    ''' <summary>
    ''' Adds a read-only text column bound to MappingName that shows null cells as empty text.
    ''' </summary>
    Private Shared Sub initGridColumn(ByRef dgts As DataGridTableStyle, ByVal MappingName As String, ByVal HeaderText As String, ByVal width As Integer)
        Dim dgc As New DataGridTextBoxColumn
        With dgc
            .MappingName = MappingName
            .HeaderText = HeaderText
            .Width = width
            .NullText = ""
            .ReadOnly = True
        End With

        dgts.GridColumnStyles.Add(dgc)
    End Sub
    ''' <summary>
    ''' Zeroes the shared counter that drives showProgress calls.
    ''' </summary>
    Friend Shared Sub resetLineCounter()
        lineNo = 0
    End Sub

    ''' <summary>
    ''' Applies each replacement pair in table order, so a later pair also sees text produced by
    ''' earlier ones: pairs (ab, x) then (x, y) turn abc into xc and then into yc. Returns s
    ''' unchanged when no table is loaded.
    ''' </summary>
    Friend Shared Function getSearchWithReplacement(ByVal s As String) As String
        If Not m_searchReplacementTable Is Nothing Then
            Dim j As Integer = m_searchReplacementTable.GetUpperBound(0)
            For i As Integer = 0 To j
                s = s.Replace(m_searchReplacementTable(i, 0), m_searchReplacementTable(i, 1))
            Next
        End If
        Return s
    End Function

    ''' <summary>
    ''' Loads up to 100 search|replacement pairs from the data language's rs.txt, and leaves the
    ''' table Nothing for languages without replacement search.
    ''' </summary>
    Private Shared Sub initReplacementTable()
        Dim v As String
        Dim i As Integer
        ' The table is cleared first so a language without replacement search does not keep the
        ' previous language's table.
        If Not m_searchReplacementTable Is Nothing Then m_searchReplacementTable = Nothing
        If Not Language.dataLanguage.isUseReplacementSearch Then Return

        ' Lines are buffered in a fixed 101-row array and then copied into a table sized to the
        ' number read. Reading stops after 100 pairs. With zero pairs the table gets upper bound
        ' -1, so the replace loop runs no times.
        Dim ss(100, 1) As String
        Dim r As StringReader = Utils.getStringReader("rs.txt", Language.dataLanguage)
        i = 0
        Do
            v = r.ReadLine()
            If Not IsNothing(v) Then
                Dim x() As String = Split(v, "|")
                ss(i, 0) = x(0)
                ss(i, 1) = x(1)
                i += 1
            End If
        Loop Until IsNothing(v) Or i >= 100
        ReDim m_searchReplacementTable(i - 1, 1)

        For x As Integer = 0 To i - 1
            m_searchReplacementTable(x, 0) = ss(x, 0)
            m_searchReplacementTable(x, 1) = ss(x, 1)
        Next
        r.Close()
    End Sub

End Class
