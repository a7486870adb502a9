' Keeps a most-recently-used list of image paths, mirrors it into a WinForms submenu and stores it
' as an XML file. AddItem, Load and Clear change the in-memory list and then call BuildMenu, which
' rebuilds the submenu from that list. Choosing an entry raises mruItemClick with the stored full
' path. Load also picks the UI culture from the main form's language menu and fills the localized
' strings, so those strings stay unset until Load has run. Save writes the list back, optionally
' as paths relative to the parent of the application folder.
Imports System.Xml
Imports System.Windows.Forms
Imports System.IO

Namespace ScrnSnap
Public Class MRUMenu

    Private MRUList As List(Of MRUItem) = New List(Of MRUItem)
    Private WithEvents _menuItem As MenuItem
    Private MRU As MenuItem
    Private _FileName As String
    ''' <summary>
    ''' Shared by every instance, so one width governs the captions of all menus; zero means the
    ''' default of 34.
    ''' </summary>
    Private Shared _width As Integer
    Private _showClear As Boolean = True
    Private _validate As Boolean = True
    Private _storeRelativePaths As Boolean = False
    Private _owner As System.Windows.Forms.Form

    Private Sub SetUICulture()
        ' Store UI Language in Global Var, set the specific culture by build an object
        GlobalVar._Culture = System.Globalization.CultureInfo.CreateSpecificCulture(GlobalVar.UILang)

        ' Every string is looked up in the culture just stored in GlobalVar._Culture, so a missing
        ' resource for that culture falls back through the ResourceManager's usual chain.
        Dim rManager As New System.Resources.ResourceManager("ScrnSnap.Cls_MRU", GetType(MRUMenu).Assembly)
        String_ClearRecentImgs = rManager.GetString("String_ClearRecentImgs", GlobalVar._Culture)
        String_MRUFileNotFound = rManager.GetString("String_MRUFileNotFound", GlobalVar._Culture)
        String_MRUPathNotFound = rManager.GetString("String_MRUPathNotFound", GlobalVar._Culture)
        String_ConfirmClearList = rManager.GetString("String_ConfirmClearList", GlobalVar._Culture)
    End Sub
#Region "Language Strings"
    Private String_ClearRecentImgs As String
    Private String_MRUFileNotFound As String
    Private String_MRUPathNotFound As String
    Private String_ConfirmClearList As String
#End Region
#Region "Properties"

    Public Shared Property Width() As Integer
        Get
            'return value with default
            If _width = 0 Then _width = 34
            Return _width
        End Get
        Set(value As Integer)
            _width = value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Dim _file As String = _FileName

            ' Without an explicit name, the list lives beside the executable.
            If _file Is Nothing Or _file = "" Then
                _file = Path.Combine(My.Application.Info.DirectoryPath, "Recent Images.xml")
            End If

            Return _file
        End Get
        Set(value As String)
            _FileName = value
        End Set
    End Property

    Public Property Validate() As Boolean
        Get
            Return _validate
        End Get
        Set(value As Boolean)
            _validate = value
        End Set
    End Property

    Public Property StoreRelativePaths() As Boolean
        Get
            Return _storeRelativePaths
        End Get
        Set(value As Boolean)
            _storeRelativePaths = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' BuildMenu runs on an empty list here, so RecentMenu starts disabled and has no clear entry.
    ''' </summary>
    Public Sub New(RecentMenu As System.Windows.Forms.MenuItem, owner As System.Windows.Forms.Form)
        Me._owner = owner
        MRUList.Clear()
        MRU = RecentMenu
        BuildMenu()
    End Sub

    Public Sub AddItem(filePath As String)

        ' The match is an exact, case-sensitive string comparison. A duplicate is removed so that
        ' re-adding a path moves it to the top rather than listing it twice. The list is not
        ' trimmed to any length.
        Dim pos = itemExists(filePath)
        If pos >= 0 Then
            MRUList.RemoveAt(pos)
        End If
        Dim t As New MRUItem
        t.FilePath = filePath
        MRUList.Insert(0, t)
        BuildMenu()
    End Sub
    ''' <summary>
    ''' The first checked language in this order wins. If none is checked, SetUICulture is not
    ''' called and the localized strings stay Nothing.
    ''' </summary>
    Public Sub Load()
        ' Load has to be executed before show Form_main, because elements need to be ready for show forms
        ' Set the chosen UILang for uihelper function
        If Frm_Main.MITEM_English.Checked Then
            GlobalVar.UILang = "en"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Spanish.Checked Then
            GlobalVar.UILang = "es"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Turkish.Checked Then
            GlobalVar.UILang = "tr"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Chinese.Checked Then
            GlobalVar.UILang = "zh-CN"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Korean.Checked Then
            GlobalVar.UILang = "ko"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Russian.Checked Then
            GlobalVar.UILang = "ru"
            SetUICulture()
        ElseIf Frm_Main.MITEM_Greek.Checked Then
            GlobalVar.UILang = "el"
            SetUICulture()
        End If

        If File.Exists(FileName) Then
            Dim doc As XmlDocument = New XmlDocument
                Try
                    doc.Load(FileName)

                ' Entries are appended to whatever MRUList already holds, in file order. Only the
                ' first List element is read. Each child must carry a path attribute.
                For Each f As XmlNode In doc.GetElementsByTagName("List").Item(0).ChildNodes
                    Dim s As String = f.Attributes("path").Value
                    If _storeRelativePaths Then
                        ' Reverses Save's transform: "..\Pics\a.png" with the application in
                        ' C:\Apps\Snap resolves via C:\Apps\Snap\..\..\Pics\a.png to
                        ' C:\Pics\a.png.
                        s = transformPath(s, False)
                    End If
                    If fileExists(s) Then
                        Dim i As New MRUItem
                        i.FilePath = s
                        MRUList.Add(i)
                    End If
                Next

                BuildMenu()

            Catch ex As XmlException
                MsgBox(ex.Message, MsgBoxStyle.Critical, "MRU")
            End Try
        Else
            MsgBox(String_MRUFileNotFound & Environment.NewLine & Environment.NewLine & "'" & FileName & "'", MsgBoxStyle.Critical, "MRU")
        End If
    End Sub
    Public Sub Clear()
        Dim msg = MsgBox(String_ConfirmClearList, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "MRU")
        If msg = MsgBoxResult.Yes Then
            MRUList.Clear()
            BuildMenu()
        End If
    End Sub

    ''' <summary>
    ''' The target folder must already exist, since the dialog is shown instead of creating it.
    ''' Items are written in list order, newest first, which Load preserves.
    ''' </summary>
    Public Sub Save()
        If Directory.Exists(Path.GetDirectoryName(FileName)) Then
            Dim doc As XmlDocument = New XmlDocument

            doc.AppendChild(doc.CreateXmlDeclaration("1.0", "UTF-8", Nothing))

            Dim RecentImg As XmlElement = doc.CreateElement("List")

            For Each f As MRUItem In MRUList
                Dim item As XmlElement = doc.CreateElement("item")

                Dim pathAttr = doc.CreateAttribute("path")
                Dim s As String = f.FilePath
                If _storeRelativePaths Then
                    s = transformPath(s)
                End If
                pathAttr.Value = s
                item.Attributes.Append(pathAttr)

                RecentImg.AppendChild(item)
            Next

            doc.AppendChild(RecentImg)

            Try
                doc.Save(FileName)
            Catch ex As XmlException
                MsgBox(ex.Message, MsgBoxStyle.Critical, "MRU")
            End Try
        Else
            MsgBox(String_MRUPathNotFound & Environment.NewLine & Environment.NewLine & "'" & Path.GetDirectoryName(FileName) & "'", MsgBoxStyle.Critical, "MRU")
        End If
    End Sub

    ''' <summary>
    ''' With Relative, a path on a different drive root gives an empty result. Otherwise the result
    ''' is relative to the parent of the application folder. For app C:\Apps\Snap and file
    ''' C:\Pics\a.png, the parts differ at index 1, giving one "..\" plus "Pics\a.png".
    ''' </summary>
    Private Function transformPath(filePath As String, Optional Relative As Boolean = True) As String
        Dim output = ""
        Dim ApplicationPath = My.Application.Info.DirectoryPath
        If Relative = True Then
            Dim FilesplitPath() As String = filePath.Split("\"c)
            Dim ApplicationsplitPath() As String = ApplicationPath.Split("\"c)

            If FilesplitPath(0) <> ApplicationsplitPath(0) Then
                Return output
            End If

            ' After the loop, this is the index of the first differing part or one past the last
            ' compared part. For C:\Apps\Snap\a.png it ends at 2, giving "Snap\a.png" with no
            ' "..\".
            Dim fDirPartCount As Integer
            ' Compares no further than the application folder's parent and the file's own folder.
            For fDirPartCount = 1 To Math.Min(FilesplitPath.Length, ApplicationsplitPath.Length) - 2
                If FilesplitPath(fDirPartCount) <> ApplicationsplitPath(fDirPartCount) Then Exit For
            Next

            For i = 1 To ApplicationsplitPath.Length - (fDirPartCount + 1)
                output = output & "..\"
            Next

            output = output & String.Join("\", FilesplitPath, fDirPartCount, FilesplitPath.Length - fDirPartCount)
        Else
            output = Path.GetFullPath(Path.Combine(ApplicationPath, "..\" & filePath))
        End If

        Return output
    End Function

    Private Function fileExists(filePath As String) As Boolean
        ' With Validate off, Load keeps entries whose files have since been deleted.
        If _validate = False Then Return True

        Return File.Exists(filePath)
    End Function

    Private Function itemExists(filepath As String) As Integer
        Dim output = -1

        If MRUList.Count = 0 Then Return output

        For i = 0 To MRUList.Count - 1
            If MRUList(i).FilePath = filepath Then
                output = i
                Exit For
            End If
        Next

        Return output
    End Function

    ''' <summary>
    ''' The submenu is cleared and rebuilt in full on every change. Captions are numbered from 1 and
    ''' may be shortened, while Tag keeps the full path for mruClick.
    ''' </summary>
    Private Sub BuildMenu()
        Dim item As MRUItem = New MRUItem
        Dim t As MenuItem
        Dim index = 1

        MRU.MenuItems.Clear()

        For Each item In MRUList
            t = MRU.MenuItems.Add("[" & index.ToString & "] " & item.Name, AddressOf mruClick)
            t.Tag = item.FilePath
            index = index + 1
        Next

        ' The separator and clear entry appear only when there is something to clear. Clear still
        ' asks for confirmation before emptying the list.
        If MRUList.Count > 0 And _showClear Then
            MRU.MenuItems.Add("-")
            t = MRU.MenuItems.Add(String_ClearRecentImgs, AddressOf Clear)
        End If

        ' An empty list leaves the parent menu greyed out instead of showing an empty submenu.
        MRU.Enabled = (MRUList.Count <> 0)

    End Sub

    Private Structure MRUItem
        Public Property FilePath() As String
        ''' <summary>
        ''' A path longer than Width keeps its first 3 characters and its last Width-4 characters
        ''' around an ellipsis. With Width 34, a 40-character path becomes 3 + 1 + 30 = 34
        ''' characters.
        ''' </summary>
        Public ReadOnly Property Name() As String
            Get
                Dim show As Integer = 3

                Dim len = Width - show - 1

                ' temp shortened name
                Dim sName = FilePath

                ' only a path longer than Width is shortened
                If FilePath.Length > Width Then
                    sName = FilePath.Substring(0, show) & "…" & FilePath.Substring(FilePath.Length - len)
                End If

                Return sName
            End Get
        End Property
    End Structure

    Public Event mruItemClick(mruPath As String)
    ''' <summary>
    ''' The Tag set in BuildMenu is the full path, so listeners get the real path, not the shortened
    ''' caption.
    ''' </summary>
    Private Sub mruClick(sender As MenuItem, e As System.EventArgs)
        RaiseEvent mruItemClick(CStr(sender.Tag))
    End Sub
End Class
End Namespace
