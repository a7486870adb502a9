Imports System.Collections
Imports System.Globalization
Imports System.Resources
Imports System.Threading

''' <summary>File > Language: the main window, its dialogs and the recent-images menu.</summary>
Public Class LanguageTests
    Implements IDisposable

    ''' <summary>
    ''' The culture is captured when the instance is built, because tests set the thread's UI
    ''' culture and Dispose restores it.
    ''' </summary>
    Private ReadOnly UiCulture As CultureInfo = Thread.CurrentThread.CurrentUICulture

    Public Sub Dispose() Implements IDisposable.Dispose
        TestHost.CloseMain()
        Thread.CurrentThread.CurrentUICulture = UiCulture
    End Sub

    Private Shared Function LanguageItems(ByVal f As ScrnSnap.Frm_Main) As MenuItem()
        ' The order matters. Checked pairs each item by its index with the language code at the
        ' same position in its own list.
        Return {f.MITEM_English, f.MITEM_Spanish, f.MITEM_Turkish, f.MITEM_Chinese, f.MITEM_Korean, f.MITEM_Russian, f.MITEM_Greek}
    End Function

    ''' <summary>The languages whose items are checked, as UILang names them.</summary>
    Private Shared Function Checked(ByVal f As ScrnSnap.Frm_Main) As String()
        Dim langs = {"en", "es", "tr", "zh-CN", "ko", "ru", "el"}
        ' The indexed Select maps item i to langs(i) only when that item is checked, and the Where
        ' drops the rest. A single checked Spanish item therefore gives {"es"}.
        Return LanguageItems(f).Select(Function(m, i) If(m.Checked, langs(i), Nothing)).Where(Function(l) l IsNot Nothing).ToArray()
    End Function

    ''' <summary>
    ''' The text of the message box that the menu item opens.
    ''' </summary>
    Private Shared Function MessageOf(ByVal item As MenuItem) As String
        Dim text As String = Nothing
        ' The handler reads the message, then closes the box so the click can complete. If no
        ' dialog opens, the method returns Nothing.
        TestHost.WhenDialogOpens(Sub(d)
                                     text = TestHost.MessageText(d)
                                     d.Close()
                                 End Sub)
        item.PerformClick()
        Return text
    End Function

    ''' <summary>A later start's settings without a [Language] section: Automatic is on.</summary>
    Private Shared ReadOnly BaseIni As String = "[AppSLP]" & vbLf & "FirstRun=False" & vbLf & "[Misc]" & vbLf & "FilePath=" & TestHost.ShotDir & vbLf

    <Fact>
    Public Sub ChosenLanguageSwitchesTheWindowAndComesBackAtNextStart()
        ' The culture is fixed to en-US, so the starting texts are English on any machine.
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
        Dim f = TestHost.StartMain(BaseIni)
        Assert.Equal("&File", f.MNU_File.Text)
        f.MITEM_Automatic.PerformClick()
        f.MITEM_Spanish.PerformClick()
        Assert.Equal({"&Archivo", "Imágenes recientes", "Región", "Nombre de archivo:"},
                     {f.MNU_File.Text, f.MITEM_RcntImgs.Text, f.TAB_Region.Text, f.LBL_FileName.Text})
        Assert.Equal({"es"}, Checked(f))
        ' Clearing the clipboard first makes sure that saving it finds no image and shows the
        ' empty-clipboard message, here in Spanish.
        f.MITEM_ClearClip.PerformClick()
        Assert.Equal("No hay ninguna imagen en el portapapeles.", MessageOf(f.MITEM_SaveClip))
        Dim ini = File.ReadAllText(TestHost.IniPath)
        Assert.Contains("AutoDetect=False", ini)
        Assert.Contains("Spanish=True", ini)
        Assert.Contains("English=False", ini)

        TestHost.CloseMain()
        ' The restart uses the file that was just saved instead of BaseIni, so the Spanish choice
        ' must come from what closing wrote.
        f = TestHost.StartMain(File.ReadAllText(TestHost.IniPath))
        Assert.False(f.MITEM_Automatic.Checked)
        Assert.Equal("&Archivo", f.MNU_File.Text)
        Assert.Equal({"es"}, Checked(f))
    End Sub

    <Fact>
    Public Sub AutomaticFollowsTheUICultureAndFallsBackToEnglish()
        ' With Automatic checked, the ru-RU culture picks Russian.
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("ru-RU")
        Dim f = TestHost.StartMain(BaseIni)
        Assert.True(f.MITEM_Automatic.Checked)
        Assert.Equal("&Файл", f.MNU_File.Text)
        Assert.Equal({"ru"}, Checked(f))

        ' French is not among the seven languages, so the automatic choice falls back to English.
        Thread.CurrentThread.CurrentUICulture = New CultureInfo("fr-FR")
        f = TestHost.StartMain(BaseIni)
        Assert.Equal("&File", f.MNU_File.Text)
        Assert.Equal({"en"}, Checked(f))
    End Sub

    ''' <summary>Spanish, Russian and Greek show tab tooltips of their own: none of another may stay.</summary>
    <Fact>
    Public Sub TabTooltipsAreAllReplaced()
        Dim f = TestHost.StartMain()
        ' Spanish is chosen first so that its tooltips are present when Greek replaces them.
        f.MITEM_Spanish.PerformClick()
        f.MITEM_Greek.PerformClick()
        Assert.True(f.MyTabControl.ShowToolTips)
        ' The empty Region tooltip shows that a tab with no Greek tooltip is cleared, not left
        ' with the Spanish text.
        Assert.Equal({"Ρυθμίσεις πλήκτρων", "", "Μορφή εικόνας", "Διαδρομή αρχείου"},
                     {f.TAB_KeySettings.ToolTipText, f.TAB_Region.ToolTipText, f.TAB_ImageFormat.ToolTipText, f.TAB_FilePath.ToolTipText})
    End Sub

    <Fact>
    Public Sub DialogsAndRecentImagesFollowTheLanguage()
        ' Korean is chosen through the [Language] section with AutoDetect off.
        Dim f = TestHost.StartMain(BaseIni & "[Language]" & vbLf & "AutoDetect=False" & vbLf & "English=False" & vbLf & "Korean=True" & vbLf)
        Dim shot = Path.Combine(TestHost.ShotDir, "lang.png")
        ' The file exists when AddItem runs and is deleted once the menu has been read.
        File.WriteAllBytes(shot, {0})
        f._MRU.AddItem(shot)
        ' The last entry of the recent-images menu is its clear command, and it must show the
        ' Korean text.
        Assert.Equal("최근 이미지 지우기", f.MITEM_RcntImgs.MenuItems.Cast(Of MenuItem)().Last().Text)
        File.Delete(shot)

        f.MITEM_Greek.PerformClick()
        Dim texts As String() = Nothing
        ' The handler captures both the title and the body before it closes the dialog.
        TestHost.WhenDialogOpens(Sub(d)
                                     texts = {d.Text, TestHost.DialogText(d)}
                                     d.Close()
                                 End Sub)
        f.MITEM_About.PerformClick()
        Assert.Equal("Σχετικά", texts(0))
        Assert.Contains("Ανάπτυξη:", texts(1))
    End Sub

    ''' <summary>
    ''' A key missing from a culture silently shows English, and one the neutral set lacks is read
    ''' by nothing: each satellite holds exactly the neutral set's text keys, and the specific
    ''' culture that SetUICulture makes (es-ES, zh-CN) reaches it.
    ''' </summary>
    <Fact>
    Public Sub EveryCultureHoldsEveryTextOfItsForm()
        Dim asm = GetType(ScrnSnap.Frm_Main).Assembly
        For Each name In {"Frm_Main", "Frm_TimeDelay", "Frm_WinCap", "Frm_WebCap", "Frm_About", "Frm_ImgurURL", "Frm_Thanks", "Cls_MRU", "Frm_RecentUploads", "Frm_UploadFTP"}
            Dim rm As New ResourceManager("ScrnSnap." & name, asm)
            ' With tryParents set to False, the invariant set holds only the neutral resources.
            ' Only string values are kept, and the keys are sorted so the comparison does not
            ' depend on order.
            Dim neutral = rm.GetResourceSet(CultureInfo.InvariantCulture, True, False).Cast(Of DictionaryEntry)().
                Where(Function(e) TypeOf e.Value Is String).Select(Function(e) CStr(e.Key)).OrderBy(Function(k) k).ToArray()
            For Each lang In {"es", "tr", "zh-CN", "ko", "ru", "el"}
                ' CreateSpecificCulture turns "es" into es-ES, while zh-CN is already specific.
                ' Looking up through the manager with this culture must fall back to the
                ' satellite.
                Dim culture = CultureInfo.CreateSpecificCulture(lang)
                ' With tryParents set to False, this returns Nothing when no satellite exists for
                ' exactly that culture, and the message names the form and the language.
                Dim own = rm.GetResourceSet(CultureInfo.GetCultureInfo(lang), True, False)
                Assert.True(own IsNot Nothing, name & "." & lang)
                Dim keys = own.Cast(Of DictionaryEntry)().Select(Function(e) CStr(e.Key)).OrderBy(Function(k) k).ToArray()
                Assert.Equal(neutral, keys)
                For Each k In keys
                    ' Each value read through the manager with the specific culture must equal the
                    ' satellite's own value, which proves that the lookup reaches the satellite.
                    Assert.Equal(own.GetString(k), rm.GetString(k, culture))
                Next
            Next
        Next
    End Sub

End Class
