' Finds language packs (".elf" zip archives) in the current directory, keeps one shared table of
' them keyed by name, tracks which pack is selected for data and which for the interface, and
' reads text entries out of the selected pack. Every shared entry point first checks whether the
' table is empty and, if it is, runs init, so the table is built lazily on first use. English is
' always registered with no path, which makes content reads fall back to the embedded
' "english.elf" resource. Interface texts are copied into a numbered array and reloaded whenever
' the interface language changes.
Imports System
Imports System.Collections
Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip

Public Class Language

  Private m_name As String
  Private m_isDataSupported As Boolean
  Private m_isInterfaceSupported As Boolean
  Private m_path As String
  Private m_isRightToLeft As Boolean
  Private m_isCustomSearchString As Boolean
  Private m_isNeedEnglishName As Boolean
  Private m_isUseReplacementSearch As Boolean

  ''' <summary>
  ''' The built-in default supports both data and interface use; its Nothing path selects the
  ''' embedded resource in getContent and getDataDate.
  ''' </summary>
  Friend Shared ENGLISH As New Language("English", Nothing, True, True, False, False, False, False)
  Private Shared m_dataLanguage As Language = ENGLISH
  Private Shared m_interfaceLanguage As Language = ENGLISH
  ''' <summary>
  ''' Maps language name to Language; an empty table is the signal that init has not run yet.
  ''' </summary>
  Private Shared lang_col As New Hashtable
  ''' <summary>
  ''' Holds indices 0 to 200; an interface line with a larger index throws while loading.
  ''' </summary>
  Private Shared interfaceStrings(200) As String

  Private Sub New(ByVal name As String, ByVal path As String, ByVal isDataSupported As Boolean, ByVal isInterfaceSupported As Boolean, ByVal isRightToLeft As Boolean, ByVal isCustomSearchString As Boolean, ByVal isNeedEnglishName As Boolean, ByVal isUseReplacementSearch As Boolean)
    m_name = name
    m_isDataSupported = isDataSupported
    m_isInterfaceSupported = isInterfaceSupported
    m_path = path
    m_isRightToLeft = isRightToLeft
    m_isCustomSearchString = isCustomSearchString
    m_isNeedEnglishName = isNeedEnglishName
    m_isUseReplacementSearch = isUseReplacementSearch
  End Sub

  Private Shared Sub init()
    ' Rebuilds from scratch; English goes in first, so a pack declaring the name "English" fails
    ' Add with a duplicate key and is skipped by the catch below.
    If lang_col.Count > 0 Then
      lang_col.Clear()
    End If
    lang_col.Add(ENGLISH.m_name, ENGLISH)
    ' Loads texts for the currently selected interface language, which is English until
    ' setInterfaceLanguage changes it.
    loadInterfaceStrings()

    'просматриваем все файлы *.elf в текущей директории
    Dim files As String() = System.IO.Directory.GetFiles(getLangDirectory(), "*.elf")
    For Each filename As String In files
      Dim zf As ZipFile = Nothing
      Try
        zf = New ZipFile(filename)
        zf.Password = "YOUR_ARCHIVE_PASSWORD"
        Dim languageEntry As ZipEntry = zf.GetEntry("language")

        Dim zs As Stream = zf.GetInputStream(languageEntry)
        Dim zsr As StreamReader = New StreamReader(zs)
        ' The first line of the "language" entry is pipe-separated: name, data flag, interface
        ' flag, enabled flag, then optional right-to-left, custom-search, English-name and
        ' replacement flags.
        Dim str As String = zsr.ReadLine
        Dim l_str() As String = str.Split("|"c)

        ' Only packs whose fourth field is exactly "1" are registered; for "X|1|0|1|1" the pack is
        ' data-only and right-to-left, and the three missing flags stay False.
        If l_str(3) = "1" Then
          Dim l_rightToLeft As Boolean = False
          Dim l_customSearch As Boolean = False
          Dim l_englishName As Boolean = False
          Dim l_replacement As Boolean = False

          ' Flags are parsed as numbers and count as set when above zero, so a non-numeric field
          ' throws and the whole pack is skipped.
          If l_str.Length() > 4 Then l_rightToLeft = CDbl(l_str(4)) > 0
          If l_str.Length() > 5 Then l_customSearch = CDbl(l_str(5)) > 0
          If l_str.Length() > 6 Then l_englishName = CDbl(l_str(6)) > 0
          If l_str.Length() > 7 Then l_replacement = CDbl(l_str(7)) > 0

          Dim new_lang As New Language(l_str(0), filename, CDbl(l_str(1)) > 0, CDbl(l_str(2)) > 0, l_rightToLeft, l_customSearch, l_englishName, l_replacement)
          lang_col.Add(new_lang.name, new_lang)
        End If
        zsr.Close()
        zs.Close()
      Catch e As Exception
      Finally
        ' A skipped pack is closed too, so its file is not kept locked.
        If Not zf Is Nothing Then zf.Close()
      End Try
    Next
  End Sub


  Private Shared Function getLangDirectory() As String
    Return Directory.GetCurrentDirectory
  End Function

  ''' <summary>
  ''' Returns the names of data-capable languages sorted alphabetically.
  ''' </summary>
  Friend Shared Function dataList() As String()
    If lang_col.Count = 0 Then
      init()
    End If
    Dim temp_list As New ArrayList
    For Each l As Language In lang_col.Values
      If l.m_isDataSupported Then
        temp_list.Add(l.m_name)
      End If
    Next
    temp_list.Sort()
    Return CType(temp_list.ToArray(GetType(System.String)), String())
  End Function

  ''' <summary>
  ''' Same as dataList but filters on interface support.
  ''' </summary>
  Friend Shared Function interfaceList() As String()
    If lang_col.Count = 0 Then
      init()
    End If
    Dim temp_list As New ArrayList
    For Each l As Language In lang_col.Values
      If l.m_isInterfaceSupported Then
        temp_list.Add(l.m_name)
      End If
    Next
    temp_list.Sort()
    Return CType(temp_list.ToArray(GetType(System.String)), String())
  End Function

  Friend ReadOnly Property name() As String
    Get
      Return m_name
    End Get
  End Property

  Friend ReadOnly Property isRightToLeft() As Boolean
    Get
      Return m_isRightToLeft
    End Get
  End Property

  Friend ReadOnly Property isCustomSearchString() As Boolean
    Get
      Return m_isCustomSearchString
    End Get
  End Property

  Friend ReadOnly Property isNeedEnglishName() As Boolean
    Get
      Return m_isNeedEnglishName
    End Get
  End Property

  Friend Shared ReadOnly Property dataLanguage() As Language
    Get
      Return m_dataLanguage
    End Get
  End Property

  Friend ReadOnly Property isUseReplacementSearch() As Boolean
    Get
      Return m_isUseReplacementSearch
    End Get
  End Property

  Friend Shared ReadOnly Property interfaceLanguage() As Language
    Get
      Return m_interfaceLanguage
    End Get
  End Property

  ''' <summary>
  ''' Returns True only when the selection actually changes; an unknown name, a language without
  ''' data support, or the already selected language all give False.
  ''' </summary>
  Friend Shared Function setDataLanguage(ByVal val As String) As Boolean
    If lang_col.Count = 0 Then
      init()
    End If
    Dim l As Language = CType(lang_col(val), Language)
    If l Is Nothing OrElse l.m_isDataSupported = False Then
      Return False
    End If
    If l IsNot m_dataLanguage Then
      m_dataLanguage = l
      Return True
    End If
    Return False
  End Function

  Friend Shared Function setInterfaceLanguage(ByVal val As String) As Boolean
    If lang_col.Count = 0 Then
      init()
    End If
    Dim l As Language = CType(lang_col(val), Language)
    If l Is Nothing OrElse l.m_isInterfaceSupported = False Then
      Return False
    End If
    If l IsNot m_interfaceLanguage Then
      m_interfaceLanguage = l
      ' Refreshes the array so getInterfaceString returns the new language's texts.
      loadInterfaceStrings()
      Return True
    End If
    Return False
  End Function

  ''' <summary>
  ''' Returns the timestamp date of the selected pack's "language" entry as text, or an empty string
  ''' if anything fails.
  ''' </summary>
  Friend Shared Function getDataDate() As String
    If lang_col.Count = 0 Then
      init()
    End If
    Dim date_ As String = String.Empty
    Try
      Dim zfile As ZipFile
      If m_dataLanguage.m_path Is Nothing Then
        zfile = New ZipFile(Utils.getResourceStream("english.elf"))
      Else
        zfile = New ZipFile(m_dataLanguage.m_path)
      End If
      zfile.Password = "YOUR_ARCHIVE_PASSWORD"
      Dim info As ZipEntry = zfile.GetEntry("language")
      date_ = CStr(info.DateTime.Date)
      zfile.Close()
    Catch e As Exception
    End Try
    Return date_
  End Function

  ''' <summary>
  ''' Reads one named entry of this pack in full as text; the Finally closes the archive even when
  ''' reading throws.
  ''' </summary>
  Friend Function getContent(ByVal name As String) As String
    Dim source As Stream
    Dim f As ZipFile
    If m_path Is Nothing Then
      source = Utils.getResourceStream("english.elf")
      f = New ZipFile(source)
    Else
      f = New ZipFile(m_path)
    End If
    f.Password = "YOUR_ARCHIVE_PASSWORD"
    Try
      Dim sr As New StreamReader(f.GetInputStream(f.GetEntry(name)))
      Dim content As String = sr.ReadToEnd
      sr.Close()
      Return content
    Finally
      f.Close()
    End Try
  End Function


  '*************************************************

  Private Shared Sub loadInterfaceStrings()
    ' Each line is "index^text"; a line without "^" or with a non-numeric index throws. The array
    ' is not cleared first, so indices absent from the new file keep the previous language's text.
    Dim f As StringReader = Utils.getStringReader("interface.txt", Language.interfaceLanguage)
    Dim line As String
    Do
      line = f.ReadLine
      If Not IsNothing(line) Then
        Dim parts() As String = Split(line, "^")
        interfaceStrings(CType(parts(0), Integer)) = parts(1)
      End If
    Loop While Not IsNothing(line)
    f.Close()
  End Sub

  Friend Shared Function getInterfaceString(ByVal index As Integer) As String
    If lang_col.Count = 0 Then
      init()
    End If
    ' Calling init here guarantees the array has been filled at least once.
    Return interfaceStrings(index)
  End Function


End Class
