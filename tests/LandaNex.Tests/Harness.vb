Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as its Main does, each start in an AppDomain of its own, since the program
''' keeps its catalogue and languages in shared fields for the life of a process. A test names a
''' Shared Sub of its class that runs inside that AppDomain and drives the program from there;
''' what it throws fails the test.
''' </summary>
Friend Module Harness

    Private Const REG_PATH As String = "SOFTWARE\\Garmerex Automatisering B.V.\\Landanex.NET\\3.0"
    Private Const TIMEOUT_MS As Integer = 30000

    ''' <summary>
    ''' Runs testClass.scenario in a new AppDomain. With fresh, the saved settings are removed
    ''' first and the disclaimer marked as agreed.
    ''' </summary>
    Sub runStart(ByVal testClass As Type, ByVal scenario As String, Optional ByVal fresh As Boolean = True)
        Dim d As AppDomain = AppDomain.CreateDomain(scenario, Nothing, AppDomain.CurrentDomain.SetupInformation)
        d.SetData("class", testClass.AssemblyQualifiedName)
        d.SetData("scenario", scenario)
        d.SetData("fresh", fresh)
        Dim cwd As String = Directory.GetCurrentDirectory()
        d.DoCallBack(AddressOf enterDomain)
        Directory.SetCurrentDirectory(cwd)
        Dim err As String = CStr(d.GetData("error"))
        Try
            AppDomain.Unload(d)
        Catch ex As Exception
        End Try
        If err IsNot Nothing Then Throw New Exception(err)
    End Sub

    Private Sub enterDomain()
        Dim cd As AppDomain = AppDomain.CurrentDomain
        Try
            If CBool(cd.GetData("fresh")) Then
                clearSettings()
                Utils.saveSetting("DisclaimerShown", "1")
            End If
            Dim t As Type = Type.GetType(CStr(cd.GetData("class")), True)
            t.GetMethod(CStr(cd.GetData("scenario")), BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        Catch ex As TargetInvocationException
            cd.SetData("error", ex.InnerException.ToString)
        Catch ex As Exception
            cd.SetData("error", ex.ToString)
        Finally
            stopProgram()
            ' Mono writes registry changes to disk on a timer; the next start reads the disk.
            Dim k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(REG_PATH)
            If k IsNot Nothing Then k.Flush()
        End Try
    End Sub

    Sub clearSettings()
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(REG_PATH, False)
    End Sub

    Private programThread As Thread

    ''' <summary>
    ''' Runs FormMain.Main on an STA thread and waits until the main form is up, but not until the
    ''' data is loaded (see waitLoaded).
    ''' </summary>
    Sub startProgram()
        programThread = New Thread(AddressOf FormMain.Main)
        programThread.SetApartmentState(ApartmentState.STA)
        programThread.IsBackground = True
        programThread.Start()
        ' Until the form knows its thread, Invoke would run a call on the calling thread.
        waitFor(Function() FormMain.mainform IsNot Nothing AndAlso FormMain.mainform.IsHandleCreated AndAlso FormMain.mainform.InvokeRequired, "main form")
    End Sub

    ''' <summary>
    ''' Waits until both load timers have run: the form is enabled and the status reads Ready.
    ''' </summary>
    Sub waitLoaded()
        waitFor(Function() CBool(ui(Function() FormMain.mainform.Enabled AndAlso status() = Language.getInterfaceString(IS_Ready))), "data loaded")
    End Sub

    Private Sub stopProgram()
        If programThread Is Nothing Then Exit Sub
        Try
            For Each f As Form In openForms()
                If f IsNot FormMain.mainform Then ui(Sub() f.Dispose())
            Next
            ui(Sub() FormMain.mainform.Close())
        Catch ex As Exception
        End Try
        programThread.Join(5000)
        programThread = Nothing
    End Sub

    Sub waitFor(ByVal cond As Func(Of Boolean), ByVal what As String)
        Dim limit As DateTime = DateTime.Now.AddMilliseconds(TIMEOUT_MS)
        While Not cond()
            If DateTime.Now > limit Then Throw New TimeoutException("waiting for " & what)
            Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>
    ''' Runs f on the program's thread and returns its result.
    ''' </summary>
    Function ui(ByVal f As Func(Of Object)) As Object
        Dim r As IAsyncResult = FormMain.mainform.BeginInvoke(f)
        If Not r.AsyncWaitHandle.WaitOne(TIMEOUT_MS * 2) Then Throw New TimeoutException("the program's thread does not answer")
        Return FormMain.mainform.EndInvoke(r)
    End Function

    Sub ui(ByVal a As Action)
        ui(Function()
               a()
               Return Nothing
           End Function)
    End Sub

    ''' <summary>
    ''' Starts a on the program's thread without waiting, for an action that opens a modal dialog.
    ''' The result tells when a has returned: after its dialog and what follows it.
    ''' </summary>
    Function uiAsync(ByVal a As Action) As IAsyncResult
        Return FormMain.mainform.BeginInvoke(a)
    End Function

    Function openForms() As Form()
        Return CType(ui(Function() Application.OpenForms.Cast(Of Form).ToArray()), Form())
    End Function

    ''' <summary>
    ''' Waits for a visible form whose type is named typeName, e.g. a dialog that a click opened.
    ''' </summary>
    Function waitForm(ByVal typeName As String) As Form
        Dim found As Form = Nothing
        waitFor(Function()
                    found = openForms().FirstOrDefault(Function(f) f.GetType.Name = typeName AndAlso CBool(ui(Function() f.Visible)))
                    Return found IsNot Nothing
                End Function, typeName)
        Return found
    End Function

    ''' <summary>
    ''' Waits for the message box that an action opened, closes it and returns its text.
    ''' </summary>
    Function closeMessageBox() As String
        Dim f As Form = waitForm("MessageBoxForm")
        Dim text As String = CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
        ui(Sub() f.Close())
        Return text
    End Function

    ''' <summary>
    ''' A file of the catalogue as the repository keeps it in src/data.
    ''' </summary>
    Function dataFile(ByVal name As String) As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(dir, "src", "data"))
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Return Path.Combine(dir, "src", "data", name)
    End Function

    Function control(ByVal owner As Control, ByVal name As String) As Control
        Return owner.Controls.Find(name, True)(0)
    End Function

    Function main(ByVal name As String) As Control
        Return control(FormMain.mainform, name)
    End Function

    Function status() As String
        Return CType(main("sb"), StatusBar).Panels(0).Text
    End Function

    ''' <summary>
    ''' Clicks the mouse on point p of control c, through the X server as a user does.
    ''' </summary>
    Sub click(ByVal c As Control, ByVal p As Point, Optional ByVal times As Integer = 1)
        Dim screen As Point = CType(ui(Function() c.PointToScreen(p)), Point)
        Process.Start("xdotool", String.Format("mousemove --sync {0} {1} click --repeat {2} --delay 80 1", screen.X, screen.Y, times)).WaitForExit()
    End Sub

    ''' <summary>
    ''' Raises a key's KeyUp on c, as when the user releases that key in it.
    ''' </summary>
    Sub keyUp(ByVal c As Control, ByVal key As Keys)
        ui(Sub() GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(key)}))
    End Sub

    ''' <summary>
    ''' Presses and releases a key, named as X names it (e.g. Return), in the window that has the
    ''' focus, through the X server as a user does.
    ''' </summary>
    Sub key(ByVal name As String)
        Process.Start("xdotool", "key " & name).WaitForExit()
    End Sub

    ''' <summary>
    ''' The menu item of the main form at path, each text matched less its ampersand and case.
    ''' </summary>
    Function menu(ByVal ParamArray path() As String) As MenuItem
        Dim items As Menu.MenuItemCollection = FormMain.mainform.Menu.MenuItems
        Dim item As MenuItem = Nothing
        For Each p As String In path
            item = items.Cast(Of MenuItem).First(Function(m) String.Equals(m.Text.Replace("&", ""), p, StringComparison.OrdinalIgnoreCase))
            items = item.MenuItems
        Next
        Return item
    End Function

End Module
