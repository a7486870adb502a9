' Switches the form's menu and button captions between Russian and English, and saves the chosen
' language in an INI file in the application's base directory. Each language click handler
' relabels the controls only when its own item is not yet checked, then writes both check states
' through INIWrite, which wraps the Kernel32 WritePrivateProfileStringW call. INIRead is the
' matching reader, built on GetPrivateProfileStringW, and App_Path supplies the directory used to
' build the file path. Both handlers share section "SnapShot": key "Settings" holds the Russian
' check state and key "MnuEn" holds the English one.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic

Namespace ScrnSnap
Partial Public Class MyMainForm
	Inherits System.Windows.Forms.Form

#Region " Wend API функции для INI"
	''' <summary>
	''' Unicode Declare bound to the W entry point, so section, key, value and path strings are
	''' passed as UTF-16 and Cyrillic text survives. A Nothing key or value removes entries, per the
	''' Win32 contract.
	''' </summary>
	Private Declare Unicode Function WritePrivateProfileString Lib "Kernel32" Alias "WritePrivateProfileStringW" (ByVal SectionName As String, ByVal KeyName As String, ByVal NewString As String, ByVal FileName As String) As Integer
	
	''' <summary>
	''' The caller supplies ReturnedString as a preallocated buffer and Size as its capacity in
	''' characters. The return value is the number of characters copied, not counting the
	''' terminating null.
	''' </summary>
	Private Declare Unicode Function GetPrivateProfileString Lib "Kernel32" Alias "GetPrivateProfileStringW" (ByVal SectionName As String, ByVal KeyName As String, ByVal DefaultString As String, ByVal ReturnedString As String, ByVal Size As Integer, ByVal FileName As String) As Integer
#End Region
	
	''' <summary>
	''' Click handler for the Russian menu item; mnuEng_Click mirrors it with English captions and
	''' the same two INI keys.
	''' </summary>
	Private Sub mnuRus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		
		' The guard makes a repeated click on an already checked item skip the relabelling, but
		' the INI writes below still run, which re-saves the current state.
		If Not mnuRus.Checked Then
			
			' Setting both check marks explicitly keeps the two items mutually exclusive, because
			' the saved keys are read as a pair.
			mnuRus.Checked = True
			mnuEng.Checked = False
			
			PicHoldOn.Text = "Удерживать рисунок на экране"
			PicWindowSelect.Text = "Выбор области экрана"
			PicWindowActive.Text = "Активное окно"
			PicScreenColor.Text = "Подбор цвета"
			PicScreenShot.Text = "Снимок экрана"
			PicDesktop.Text = "Фон рабочего стола"
            PicScreenHide.Text = "Скрыть экранных часов"
            MnuScreenSaver.Text = "Скринсейвер Scrn-Snap"
			MnuSaveScrn.Text = "Сохранить изображение экрана"
			MnuSavePic.Text = "Сохранить отображаемое изображение"
			MnuClear.Text = "Очистить изображение"
            mnuSetPhotoBox.Text = "Фон окна изображений"
            mnuPicBmpScreen.Text = "Помесячный календарь"
			MnuPicFormMy.Text = "Изменить форму изображения"
			mnuClearUndo.Text = "Очистить буфер изменений"
            MnuZoomReply.Text = "Отменить увеличение"
            MnuZoomDo.Text = "Увеличить область рисунка"
			MnuUndo.Text = "Отменить изменения"
			PicMirror.Text = "Зеркальное отображение изображения"
			PicNegative.Text = "Изменение цвета изображения на негативный"
			PicArtColor.Text = "Образмаливание цвета"
			PicColorRatio.Text = "Настройка оттенка изображения"
			PicBlackWhite.Text = "Сделать сам. цвет изображения"
			PicBrightnessRatio.Text = "Настройки яркости изображения"
			mnuImageConst.Text = "Сделать неизменяемый размер"
			mnuImSeizeConst.Text = "Сделать неизм. размер с фиксации"
			mnuFreeResize.Text = "Выключить неизменяемый размер"
			PicScrollBarsSize.Text = "Не изменнять размер окна рисунка"
			mnuCenterForm.Text = "В центр экрана"
			mnuFormSizeSave.Text = "Задать текущий размер окна"
			PicMinimizeForm.Text = "Свернуть в окошко внизу экрана"
            PicRestoreBack.Text = "Вернуть картинку на фон"
            mnuCutOutBackground.Text = "Вырезать фон с картинки"
			PicDrawRectangle.Text = "Рисовать прямоуг. ПКМ-Заполнить"
			mnuDrawCircle.Text = "Рисовать круг ПКМ-Заполнить"
			mnuMoveInsertImag.Text = "Двигать Вставленный Рисунок"
			PicPenColor.Text = "Цвет пера"
			mnuPenSize.Text = "Толщина линии"
			PicStampColorSelect.Text = "Подобрать цвет текста"
			PicFontArial.Text = "Шрифт"
			PicFontSizeMunus.Text = "-"
			PicFontSizePlus.Text = "+"
			mnuBColor.Text = "Фоновый цвет"
			mnuResizeDo.Text = "Изменить размеры изображения"
            mnuWindowScrSaver.Text = "Ввести заставку вместо снимка"
            mnuSnapShotScrSaver.Text = "Снимок вместо заставки"
            mnuSaveSaverClock.Text = "Сохранить вид экранных часов"
            MnuColorScrsv.Text = "Цвет экранов"
			mnu120Text.Text = "Линии сетки"
            mnuScrShotColor.Text = "Цветной снимок"
            mnuScrShotBW.Text = "Ч\Б снимок"
            mnuScrShotCopy.Text = "Вмещать в буфер"
            ' The width changes together with the caption: 27 for the Russian text here and 22 for
            ' the English text in mnuEng_Click.
            mnuScrShotCopy.Width = 27
			mnuScrShotScrSaver.Text = "Снимок в ScrSaver"
			MnuSettings.Text = "Настройки"
			MnuEnglish.Text = "Английский"
			MnuRussian.Text = "Русский"
			CloseBtn.Text = "Закрыть"
            mnuClockVisible.Text = "Индик. таймера в Trey"
            mnuExitSaverClick_ResScreen.Text = "Заставка-Окно и выход при Клике"
            mnuBlackScreen.Text = "Черный экран Вкл-Выкл"
            mnuSensSaveArea.Text = "Чувствительная область экрана"
            mnuSaveMySaver.Text = "Сохранить изобр. на рабоч. стол"
			FileToolStripMenuItem.Text = "Файл"
		End If
		' CStr on a Boolean yields "True" or "False", so after a switch to Russian the file holds
		' Settings=True and MnuEn=False.
		Call INIWrite(Me.App_Path & "\SnapShot.ini", "SnapShot", "Settings", CStr(mnuRus.Checked))
		Call INIWrite(Me.App_Path & "\SnapShot.ini", "SnapShot", "MnuEn", CStr(mnuEng.Checked))
	End Sub
	
	''' <summary>
	''' Click handler for the English menu item, symmetric to mnuRus_Click.
	''' </summary>
	Private Sub mnuEng_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		
		' Same guard as the Russian handler: an already checked English item leaves every caption
		' unchanged.
		If Not mnuEng.Checked Then
			mnuEng.Checked = True
			mnuRus.Checked = False
			PicHoldOn.Text = "Hold picture on screen"
			PicWindowSelect.Text = "Screen area select"
            PicWindowActive.Text = "Active window"
			PicScreenColor.Text = "Color select "
			PicScreenShot.Text = "Screen shot "
			PicDesktop.Text = "Desktop background"
            PicScreenHide.Text = "Hide screen clocks"
			MnuScreenSaver.Text = "Scrn-Snap screen saver"
			MnuSaveScrn.Text = "Save screen"
			MnuSavePic.Text = "Save image"
			MnuClear.Text = "Clear image"
            mnuSetPhotoBox.Text = "Image box background"
            mnuPicBmpScreen.Text = "Monthly calendars"
			MnuPicFormMy.Text = "Set image form"
			mnuClearUndo.Text = "Clear cancel Undo"
            MnuZoomReply.Text = "Cancel image zooming"
            MnuZoomDo.Text = "Make image zooming"
			MnuUndo.Text = "Undo changes"
			PicMirror.Text = "Mirror picture"
			PicNegative.Text = "Negative invert picture"
			PicArtColor.Text = "Picture color to art"
			PicColorRatio.Text = "Picture color setting"
			PicBlackWhite.Text = "Picture color to B/W"
			PicBrightnessRatio.Text = "Picture brightness setting"
			mnuImageConst.Text = "Constant image size"
			mnuImSeizeConst.Text = "Const of image seize edit"
			mnuFreeResize.Text = "Image size changing"
			PicScrollBarsSize.Text = "Constant size image window"
            mnuCenterForm.Text = "Save Window on center of screen"
			mnuFormSizeSave.Text = "Save current window form"
			PicMinimizeForm.Text = "Screen savers and minimizing to tray"
			PicRestoreBack.Text = "Save picture on Desktop"
			mnuCutOutBackground.Text = "Cut-Out image background"
			PicDrawRectangle.Text = "RMB-fill draw Rectangle"
			mnuDrawCircle.Text = "RMB-fill draw Circle"
            mnuMoveInsertImag.Text = "Picture and frc. positioning"
			PicPenColor.Text = "Picture maker draw colors"
			mnuPenSize.Text = "Tools drawing bold "
			PicStampColorSelect.Text = "Text color select"
			PicFontArial.Text = "Font"
			PicFontSizeMunus.Text = "-"
			PicFontSizePlus.Text = "+"
			mnuBColor.Text = "Background color"
			mnuResizeDo.Text = "Image to size"
            mnuWindowScrSaver.Text = "View Screen saver to Windows"
            mnuSnapShotScrSaver.Text = "Screen saver to Screenshot"
            mnuSaveSaverClock.Text = "Save screen clocks images"
            MnuColorScrsv.Text = "Screens image colored"
			mnu120Text.Text = "Marker lines rulling"
            mnuScrShotColor.Text = "Screen shot colored"
            mnuScrShotBW.Text = "Screen shot B/W"
            mnuScrShotCopy.Text = "Buffer copy"
            mnuScrShotCopy.Width = 22
			mnuScrShotScrSaver.Text = "Screen shot to Screen saver"
			MnuSettings.Text = "Setting"
			MnuEnglish.Text = "English"
			MnuRussian.Text = "Russia"
			CloseBtn.Text = "Close"
            mnuClockVisible.Text = "Timer ON/OFF"
            mnuExitSaverClick_ResScreen.Text = "Exit at Mouse Click"
            mnuBlackScreen.Text = "Black screen"
            mnuSensSaveArea.Text = "Sensor mouse-click space of screen"
            mnuSaveMySaver.Text = "Save clocks picture on Desktop"
            FileToolStripMenuItem.Text = "File"
		End If
		' Writes the same two keys as mnuRus_Click in the opposite order; only the final values
		' matter, e.g. MnuEn=True and Settings=False after switching to English.
		Call INIWrite(Me.App_Path & "\SnapShot.ini", "SnapShot", "MnuEn", CStr(mnuEng.Checked))
		Call INIWrite(Me.App_Path & "\SnapShot.ini", "SnapShot", "Settings", CStr(mnuRus.Checked))
	End Sub
	
	''' <summary>
	''' Stores one string value under [SectionName] KeyName in the file at INIPath. The API creates
	''' the file, section or key if they do not yet exist.
	''' </summary>
	Public Sub INIWrite(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String, ByVal TheValue As String)
		
		Dim nResult As Integer
		
		' The success flag is stored in nResult but never checked, so a failed write, such as a
		' read-only folder, goes unnoticed by callers.
		nResult = WritePrivateProfileString(SectionName, KeyName, TheValue, INIPath)
	End Sub
	
	''' <summary>
	''' Reads one value as text, returning DefaultValue when the key is absent and "" when the
	''' result is empty. Values longer than the buffer are cut short.
	''' </summary>
	Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String, ByVal DefaultValue As String) As String
		
		Dim ItemValue As String
		Dim nLen As Integer
		
		' Preset so that a zero-length result returns an empty string rather than Nothing.
		INIRead = ""
		
		' Initialize the receiving buffer.
		ItemValue = Space(1024)
		
		' The API fills the space-padded buffer in place and returns the copied length. For a line
		' MnuEn=True, nLen is 4.
		nLen = GetPrivateProfileString(SectionName, KeyName, DefaultValue, ItemValue, ItemValue.Length, INIPath)
		
		' Trimming to nLen drops the null terminator and trailing padding. For MnuEn=True,
		' Substring(0, 4) returns "True"; a missing key with an empty default gives nLen 0 and
		' keeps "".
		If nLen > 0 Then
			INIRead = ItemValue.Substring(0, nLen)
		End If
	End Function
	
	''' <summary>
	''' Returns the AppDomain base directory, the folder the handlers combine with "\SnapShot.ini"
	''' to locate the settings file.
	''' </summary>
	Public Function App_Path() As String
		
		App_Path = System.AppDomain.CurrentDomain.BaseDirectory
		
	End Function
	
End Class
End Namespace
