Imports System.Reflection
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the hand histories in data/, one thread that runs the windows as the
''' program's own message loop does, the program's main window as its start makes it, and the
''' answers to the dialogs that the program shows.
''' </summary>
Public Module Program
    Public ReadOnly testFolder As String = IO.Path.GetDirectoryName(GetType(Program).Assembly.Location) & IO.Path.DirectorySeparatorChar
    Public ReadOnly dataFolder As String = IO.Path.Combine(testFolder, "data")
    ''' <summary>
    ''' Each dialog answered, as its type and its message or caption.
    ''' </summary>
    Public dialogsSeen As New List(Of String)

    Public ReadOnly historyFolders() As String = {"/PartyGaming/PartyPoker/HandHistory", "/PartyPoker/HandHistory", "/PokerStars/HandHistory"}
    Public fileMenuAtStart As String
    Private uiControl As Control
    Private main As PokerReplayer.frmMain

    ''' <summary>
    ''' Runs action on the one thread that owns every window, inside its message loop.
    ''' </summary>
    Public Sub onUi(ByVal action As Action)
        If uiControl Is Nothing Then
            Dim ready As New Threading.ManualResetEvent(False)
            Dim startFailure As Exception = Nothing
            ' A thread that cannot open the display ends at once, and the test fails with its cause.
            Dim ui As New Threading.Thread(Sub()
                                               Try
                                                   Dim c As New Control
                                                   c.CreateControl()
                                                   uiControl = c
                                               Catch ex As Exception
                                                   startFailure = ex
                                               End Try
                                               ready.Set()
                                               If startFailure Is Nothing Then Application.Run()
                                           End Sub)
            ui.IsBackground = True
            ui.SetApartmentState(Threading.ApartmentState.STA)
            ui.Start()
            ready.WaitOne()
            If startFailure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(startFailure).Throw()
        End If
        Dim failure As Exception = Nothing
        uiControl.Invoke(Sub()
                             Try
                                 action()
                             Catch ex As Exception
                                 failure = ex
                             End Try
                         End Sub)
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>
    ''' The main window, made once as the program's start makes it: My.Forms' frmMain, with the
    ''' program's folders at the tests' folder, where the build copies the images and sounds, and
    ''' the first run's marker beside it. The registration reminder is answered with Register Later.
    ''' Call on the UI thread.
    ''' </summary>
    Public Function mainWindow() As PokerReplayer.frmMain
        If main Is Nothing Then
            PokerReplayer.modGeneral.appPath = testFolder
            PokerReplayer.modGeneral.imageFolderPath = IO.Path.Combine(testFolder, "images") & IO.Path.DirectorySeparatorChar
            ClassLibrary1.modGeneral.appPath = PokerReplayer.modGeneral.appPath
            ClassLibrary1.modGeneral.imageFolderPath = PokerReplayer.modGeneral.imageFolderPath
            ClassLibrary1.modGeneral.soundFolderPath = IO.Path.Combine(testFolder, "sounds") & IO.Path.DirectorySeparatorChar
            IO.File.WriteAllText(IO.Path.Combine(testFolder, "1.dat"), "")
            ' A machine where the program has not run: no file association yet, and two sites'
            ' hand-history folders under the program-files folder, which is "" under Mono.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\.prp", False)
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\Classes\prp File", False)
            Try
                For Each folder As String In historyFolders
                    IO.Directory.CreateDirectory(folder)
                Next
            Catch ex As UnauthorizedAccessException
                ' Not root: only the history-folder test fails.
            End Try
            main = PokerReplayer.My.MyProject.Forms.frmMain
            main.oddsCalculator.GetType().GetField("imageFolderPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(main.oddsCalculator, PokerReplayer.modGeneral.imageFolderPath)
            answer(Sub() main.Show(), AddressOf registerLater)
            fileMenuAtStart = main.menu_file1.Text
        End If
        ' Each test begins on the Table tab.
        main.TabControl1.SelectedTab = main.tabPokerTable
        Application.DoEvents()
        Return main
    End Function

    ''' <summary>
    ''' Runs action while a timer answers each modal dialog that it opens: the first of answers
    ''' that takes the dialog, else the dialog is closed.
    ''' </summary>
    Public Sub answer(ByVal action As Action, ByVal ParamArray answers() As Func(Of Form, Boolean))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.Modal AndAlso f.Visible Then
                                           dialogsSeen.Add(f.GetType().Name & ": " & dialogText(f))
                                           If Not answers.Any(Function(a) a(f)) Then f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
    End Sub

    Public Function registerLater(ByVal f As Form) As Boolean
        If Not TypeOf f Is PokerReplayer.frmRegistration Then Return False
        CType(f, PokerReplayer.frmRegistration).butCancel.PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' Answers a message box with the given button.
    ''' </summary>
    Public Function messageBoxAnswer(ByVal result As DialogResult) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If f.GetType().Name <> "MessageBoxForm" Then Return False
                   f.DialogResult = result
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' Answers a file dialog by typing fileName and pressing its Open or Save button.
    ''' </summary>
    Public Function fileDialogAnswer(ByVal dialog As FileDialog, ByVal fileName As String) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
                   If f IsNot GetType(FileDialog).GetField("form", flags).GetValue(dialog) Then Return False
                   CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), ComboBox).Text = fileName
                   CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
                   Return True
               End Function
    End Function

    ' A message box's message, else the form's caption.
    Private Function dialogText(ByVal f As Form) As String
        Dim message As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If message IsNot Nothing Then Return CStr(message.GetValue(f))
        Return f.Text
    End Function

    ''' <summary>
    ''' A click on one of the program's picture buttons, as the mouse gives it.
    ''' </summary>
    Public Sub click(ByVal button As PokerReplayer.cntrlMyButton)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0)
        Dim onMouse As MethodInfo = GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        onMouse.Invoke(button.picButton, New Object() {e})
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button.picButton, New Object() {e})
    End Sub

    ''' <summary>
    ''' The replay's log, one line each.
    ''' </summary>
    Public Function logLines() As List(Of String)
        Return mainWindow().lstLogg.Items.Cast(Of Object).Select(Function(o) o.ToString).ToList()
    End Function
End Module
