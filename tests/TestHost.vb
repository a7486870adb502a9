''' <summary>
''' Runs the program's own main window in the test process, and answers the modal dialogs that
''' its jobs open (message boxes, file dialogs, the program's own dialogs).
''' </summary>
Public Module TestHost

    ''' <summary>Folder of ScrnSnap.exe, where the program keeps Settings.ini.</summary>
    Public ReadOnly AppDir As String = Application.StartupPath
    Public ReadOnly IniPath As String = Path.Combine(AppDir, "Settings.ini")
    ''' <summary>A folder the tests save captures into.</summary>
    Public ReadOnly ShotDir As String = Path.Combine(Path.GetTempPath(), "scrnsnap-tests")

    ''' <summary>
    ''' Writes a Settings.ini of a later start (English, saves into ShotDir as PNG) unless the test
    ''' gives its own lines, then makes and shows the main window as the program's start does.
    ''' </summary>
    Public Function StartMain(Optional ByVal ini As String = Nothing, Optional ByVal args As String() = Nothing) As ScrnSnap.Frm_Main
        CloseMain()
        SetCommandLine(If(args, {}))
        Directory.CreateDirectory(ShotDir)
        If ini Is Nothing Then ini = DefaultIni(ShotDir)
        File.WriteAllText(IniPath, ini)
        Dim f = My.MyProject.Forms.Frm_Main
        f.Show()
        Pump()
        Return f
    End Function

    ''' <summary>
    ''' The program's command line as My.Application reads it (the test runner's own arguments
    ''' otherwise), so that a test starts the program as a user would.
    ''' </summary>
    Public Sub SetCommandLine(ByVal args As String())
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).
            SetValue(My.MyProject.Application, New ObjectModel.ReadOnlyCollection(Of String)(args))
    End Sub

    ''' <summary>
    ''' Settings.ini of a later start: English, saving PNG files named Snap into the folder, full
    ''' screen, Print Screen as hotkey, then the given lines.
    ''' </summary>
    Public Function DefaultIni(ByVal folder As String, Optional ByVal more As String = "") As String
        Return "[AppSLP]" & vbLf & "FirstRun=False" & vbLf & "PosX=10" & vbLf & "PosY=10" & vbLf &
               "[Misc]" & vbLf & "FilePath=" & folder & vbLf & "FileName=Snap" & vbLf &
               "[Filters]" & vbLf & "ImgFrmt=PNG (*.png)" & vbLf & "KeyVal=Prnt Scrn" & vbLf & "RectColor=Red" & vbLf &
               "[RegionMode]" & vbLf & "FullScreen=True" & vbLf &
               "[Language]" & vbLf & "AutoDetect=False" & vbLf & "English=True" & vbLf & more & vbLf
    End Function

    ''' <summary>Closes the main window (its closing saves the settings) and forgets it.</summary>
    Public Sub CloseMain()
        If My.MyProject.Forms.m_Frm_Main IsNot Nothing Then
            Dim f = My.MyProject.Forms.Frm_Main
            f.MITEM_ConfirmClose.Checked = False
            f.Close()
            f.Dispose()
            My.MyProject.Forms.Frm_Main = Nothing
        End If
    End Sub

    ''' <summary>Lets the message loop run for a while.</summary>
    Public Sub Pump(Optional ByVal ms As Integer = 100)
        Dim sw = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While sw.ElapsedMilliseconds < ms
    End Sub

    ''' <summary>
    ''' The next form that opens after this call (a message box, a file dialog or one of the
    ''' program's dialogs) is handed to answer, on the UI thread, while its modal loop runs.
    ''' </summary>
    Public Sub WhenDialogOpens(ByVal answer As Action(Of Form))
        Dim before As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim opened = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) Not before.Contains(x) AndAlso x.Visible)
                               If opened Is Nothing Then Return
                               t.Stop()
                               t.Dispose()
                               answer(opened)
                           End Sub
        t.Start()
    End Sub

    ''' <summary>All controls of a form, nested ones included.</summary>
    Public Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Clicks the button of a dialog whose text is one of the given words.</summary>
    Public Sub ClickButton(ByVal dialog As Form, ParamArray texts As String())
        Dim b = AllControls(dialog).OfType(Of Button)().First(Function(x) texts.Contains(x.Text.Replace("&", "")))
        b.PerformClick()
    End Sub

    ''' <summary>Text of a dialog: its labels and its title.</summary>
    Public Function DialogText(ByVal dialog As Form) As String
        Return String.Join(" ", AllControls(dialog).OfType(Of Label)().Select(Function(c) c.Text)) & " " & dialog.Text
    End Function

    ''' <summary>The message of a message box (Mono's draws it from msgbox_text: no label holds it).</summary>
    Public Function MessageText(ByVal box As Form) As String
        Dim field = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, DialogText(box), CStr(field.GetValue(box)))
    End Function

    ''' <summary>Raises a control's event as Windows Forms does, through its protected On... method.</summary>
    Public Sub Raise(ByVal target As Object, ByVal onMethod As String, ByVal e As EventArgs)
        target.GetType().GetMethod(onMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>Types a full path into Mono's file dialog and accepts it.</summary>
    Public Sub AcceptFileDialog(ByVal dialog As Form, ByVal fileName As String)
        AllControls(dialog).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
        ClickButton(dialog, "Save", "Open", "OK")
    End Sub

End Module
