' Keeps an ordered list of recently used file paths, newest first, and mirrors it into a WinForms
' submenu whenever it changes. AddItem, Load, Clear and the MaxItems setter each change the list
' and then call UpdateRecentMenu, which rebuilds the submenu from scratch. Load and Save persist
' the list as XML at FileName and can convert paths relative to the application folder through
' ToAbsPath. Problems are reported by raising MruError instead of throwing. Choosing an entry,
' either in the menu or in the full-list dialog from showFullList, raises mruItemClick with the
' full path.
Imports System.Xml
Imports System.Web


Namespace ScrnSnap.BrariLio


    Public Class MRUMenu
        'This class keeps the list of most recently used files
        Private mruItems As New List(Of mruItem)
        Private WithEvents _menuItem As MenuItem

        ''' <summary>
        ''' The caller's submenu. Its items are cleared and replaced on every UpdateRecentMenu, so
        ''' the caller should not add its own items to it.
        ''' </summary>
        Private mruRecentMenu As MenuItem

        ''' <summary>
        ''' Shared by every instance. mruItem.Name reads it through MRUMenu.Width to shorten paths.
        ''' </summary>
        Private Shared m_width As Integer
        Private m_filename As String
        Private m_maxItems As Integer
        Private m_showClearRecent As Boolean = True
        Private m_clearRecentTitle As String = "Clear Recent Items"
        Private m_Validate As Boolean = True
        Private m_StoreRelativePaths As Boolean = False
        Dim m_owner As Form

        Public Shared Property Width() As Integer
            Get
                ' An Integer compared with Nothing tests for 0, so an unset or zero width reads as
                ' 35.
                If m_width = Nothing Then m_width = 35
                Return m_width
            End Get
            Set(ByVal Value As Integer)
                m_width = Value
            End Set
        End Property

        Public Property FileName() As String
            Get
                Dim fn As String = m_filename
                ' An unset or empty name falls back to a resource-named file in the application
                ' folder.
                If fn Is Nothing Or fn = "" Then fn = System.IO.Path.Combine(My.Application.Info.DirectoryPath, ProjResources.GetString(2340))
                Return fn
            End Get
            Set(ByVal Value As String)
                m_filename = Value
            End Set
        End Property

        Public Property MaxItems() As Integer
            Get
                ' As with Width, 0 reads as 10. The setter rebuilds the menu at once so the new
                ' limit shows immediately.
                If m_maxItems = Nothing Then m_maxItems = 10
                Return m_maxItems
            End Get
            Set(ByVal Value As Integer)
                m_maxItems = Value
                UpdateRecentMenu()
            End Set
        End Property

        ''' <summary>
        ''' The title argument is only stored when setting. The setter does not rebuild the menu, so
        ''' the new title or visibility appears on the next list change.
        ''' </summary>
        Public Property ShowClearRecent(Optional ByVal title As String = "Clear Recent Items") As Boolean
            Get
                Return m_showClearRecent
            End Get
            Set(ByVal Value As Boolean)
                m_showClearRecent = Value
                m_clearRecentTitle = title
            End Set
        End Property

        ''' <summary>
        ''' When True, Load skips stored paths whose files no longer exist. AddItem does not check
        ''' this flag.
        ''' </summary>
        Public Property Validate() As Boolean
            Get
                Return m_Validate
            End Get
            Set(ByVal Value As Boolean)
                m_Validate = Value
            End Set
        End Property

        Public Property StoreRelativePaths() As Boolean
            Get
                Return m_StoreRelativePaths
            End Get
            Set(ByVal Value As Boolean)
                m_StoreRelativePaths = Value
            End Set
        End Property

        Public Event mruItemClick(ByVal mruPath As String)

        ''' <summary>
        ''' The list starts empty and the menu is built at once, so it begins disabled. The stored
        ''' list appears only after the caller runs Load.
        ''' </summary>
        Public Sub New(ByVal RecentMenu As MenuItem, ByVal owner As Form)
            'store the owner to center the form on it later
            Me.m_owner = owner

            mruItems.Clear()
            Me.mruRecentMenu = RecentMenu

            Me.UpdateRecentMenu()
        End Sub

        ''' <summary>
        ''' A path already present, matched by isInMruItems, is removed first, so it appears once
        ''' and moves to the front. Example: [b, a] plus a gives [a, b]. The list is not trimmed to
        ''' MaxItems.
        ''' </summary>
        Public Sub AddItem(ByVal filePath As String)

            Dim n As Integer = isInMruItems(filePath)
            If n >= 0 Then mruItems.RemoveAt(n)

            Dim mi As New mruItem()
            mi.FullPath = filePath
            mruItems.Insert(0, mi)
            UpdateRecentMenu()
        End Sub

        ''' <summary>
        ''' Items read from the file are appended to any already in the list. They are taken from
        ''' the child nodes of the first element with the resource-named tag, using one attribute
        ''' per node.
        ''' </summary>
        Public Sub Load()
            If System.IO.File.Exists(Me.FileName) Then
                Dim d As New XmlDocument()
                Try
                    d.Load(Me.FileName)

                    For Each node As XmlNode In d.GetElementsByTagName(ProjResources.GetString(2416)).Item(0).ChildNodes
                        Dim nodeValue As String = node.Attributes(ProjResources.GetString(2434)).Value

                        ' Stored paths are turned back into full paths before the existence check.
                        ' A path kept whole, as from another drive, is used as it is.
                        If Me.StoreRelativePaths = True AndAlso Not System.IO.Path.IsPathRooted(nodeValue) Then nodeValue = ToAbsPath(nodeValue, False)

                        ' With Validate on, missing files are dropped silently and never reach the
                        ' list.
                        If IsInMruItemsRestricted(nodeValue) Then
                            Dim mi As New mruItem()
                            mi.FullPath = nodeValue
                            mruItems.Add(mi)
                        End If
                    Next

                    ' The menu is rebuilt once after all nodes are read, not once per node.
                    UpdateRecentMenu()
                Catch xmlEx As XmlException
                    ' Only XmlException becomes an MruError here; any other exception raised while
                    ' reading reaches the caller.
                    Dim ex As New MruException

                    ex.ErrorType = MruException.MruErrorType.FileWontOpen
                    ex.innerException = xmlEx.Message
                    ex.message = ProjResources.GetString(2446)

                    RaiseEvent MruError(ex)
                End Try
            Else
                Dim ex As New MruException

                ex.ErrorType = MruException.MruErrorType.FileNotFound
                ex.innerException = ProjResources.GetString(2538) & FileName
                ex.message = ProjResources.GetString(2554)

                RaiseEvent MruError(ex)
            End If
        End Sub

        Public Sub Clear()
            ' Any answer other than Yes leaves the list untouched. The menu's clear entry and the
            ' dialog's Clear All button both come here.
            If MsgBox(ProjResources.GetString(2638), MsgBoxStyle.Question + MsgBoxStyle.YesNo, ProjResources.GetString(2734)) = MsgBoxResult.Yes Then
                mruItems.Clear()
                UpdateRecentMenu()
            End If
        End Sub

        ''' <summary>
        ''' Writes the whole list, not just the first MaxItems entries, in list order, so Load
        ''' restores the same order. Only the folder is checked beforehand.
        ''' </summary>
        Public Sub Save()
            If System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(FileName)) Then
                Dim d As New XmlDocument()
                d.AppendChild(d.CreateXmlDeclaration(ProjResources.GetString(2752), Nothing, Nothing))
                Dim root As XmlElement = d.CreateElement(ProjResources.GetString(2762))
                For Each mi As mruItem In mruItems
                    Dim n As XmlElement = d.CreateElement(ProjResources.GetString(2780))
                    Dim a As XmlAttribute = d.CreateAttribute(ProjResources.GetString(2792))
                    Dim t As String = mi.FullPath

                    ' The relative form written here is only read back through ToAbsPath(…, False)
                    ' in Load, so the two branches of ToAbsPath must change together. A path kept
                    ' whole is read back as it is.
                    If Me.StoreRelativePaths Then t = ToAbsPath(t, True)

                    a.Value = t
                    n.Attributes.Append(a)
                    root.AppendChild(n)
                Next
                d.AppendChild(root)

                ' Only XmlException is turned into MruError; any other exception from Save reaches
                ' the caller.
                Try
                    d.Save(Me.FileName)
                Catch ex As XmlException
                    Dim exc As New MruException

                    exc.ErrorType = MruException.MruErrorType.NoSave
                    exc.innerException = ex.Message & ProjResources.GetString(2804) & Convert.ToString(ex.InnerException)
                    exc.message = ProjResources.GetString(2810)

                    RaiseEvent MruError(exc)
                End Try

            Else
                Dim ex As New MruException

                ex.ErrorType = MruException.MruErrorType.NonExistantDir
                ex.innerException = ProjResources.GetString(2884) & System.IO.Path.GetDirectoryName(FileName)
                ex.message = ProjResources.GetString(2900)

                RaiseEvent MruError(ex)
            End If
        End Sub


        ''' <summary>
        ''' These are declared WithEvents, so the Handles clauses below follow whichever instance is
        ''' currently assigned, including the new form and list box that showFullList creates.
        ''' </summary>
        Private WithEvents _frm As New Form()
        Private WithEvents _listbox As New ListBox()
        Private Tip As New ToolTip()
        Private WithEvents _btnClear As New Button()
        Private WithEvents _btnOpen As New Button()

        ''' <summary>
        ''' Shows every item in a modal dialog, not just the first MaxItems. UpdateRecentMenu also
        ''' hooks it to the overflow menu entry through a relaxed delegate.
        ''' </summary>
        Public Sub showFullList()

            ' Form and list box are recreated on each call and disposed when the dialog closes.
            ' The buttons and tooltip are reused.
            _frm = New Form()
            _listbox = New ListBox()

            _frm.Height = 300
            _frm.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            _frm.Text = "All Recent Items"
            _frm.StartPosition = FormStartPosition.CenterParent
            _frm.Font = m_owner.Font
            _frm.ShowInTaskbar = False
            _frm.ShowIcon = False
            _frm.MinimumSize = New Point(300, 100)
            _frm.MaximumSize = New Point(400, 200)


            _listbox.IntegralHeight = False
            _listbox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

            ' Leaves 40 pixels below the list box for the buttons.
            _listbox.Height = _frm.ClientSize.Height - 40


            _listbox.Width = _frm.Width - 20

            _listbox.BorderStyle = BorderStyle.None

            _listbox.Font = m_owner.Font
            _listbox.BackColor = Color.White
            _listbox.ScrollAlwaysVisible = True

            Dim padding As New System.Windows.Forms.Padding(5)
            _listbox.Margin = padding


            _frm.Controls.Add(_listbox)

            Tip.ToolTipTitle = "File Info"
            Tip.UseAnimation = True
            Tip.UseFading = True

            _btnClear.Text = "Clear All"
            _btnClear.FlatStyle = FlatStyle.System

            ' Both buttons sit 10 pixels below the list box and stay anchored to the bottom when
            ' the form resizes.
            _btnClear.Top = _listbox.Bottom + 10
            _btnClear.Left = 10

            _btnClear.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left

            _frm.Controls.Add(_btnClear)


            _btnOpen.Text = "Open Selected Item"
            _btnOpen.FlatStyle = FlatStyle.System

            _btnOpen.Top = _listbox.Bottom + 10
            _btnOpen.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right

            _frm.Controls.Add(_btnOpen)

            ' One column holds the numbered, shortened name and the other holds the full path. The
            ' list box takes its display and value columns from resource-named members, and
            ' SelectedValue is what the open handlers and the tooltip read.
            Dim table As New DataTable
            table.Columns.Add("ItemName")
            table.Columns.Add("FullName")

            Dim maxLen As Integer = 0


            For Each mi As mruItem In mruItems

                ' IndexOf compares the structure by value, which here means by path, and the
                ' result is made 1-based for display.
                Dim indentifier As Integer = mruItems.IndexOf(mi) + 1
                Dim s As String = indentifier.ToString + ProjResources.GetString(3060) + mi.Name
                ' A Graphics object is created and disposed for each entry to measure its pixel
                ' width, and the widest width is kept in maxLen.
                Dim g As Graphics = _frm.CreateGraphics
                Dim w As Integer = g.MeasureString(s, _listbox.Font).Width
                g.Dispose()

                If w > maxLen Then maxLen = w

                Dim row As DataRow
                row = table.NewRow
                row("ItemName") = s
                row("FullName") = mi.FullPath
                table.Rows.Add(row)

            Next

            _listbox.DataSource = table
            _listbox.DisplayMember = ProjResources.GetString(3092)
            _listbox.ValueMember = ProjResources.GetString(3104)


            ' Sizes the form to the widest entry. Example: widest 250 px with zero padding gives a
            ' width of 270.
            _frm.Width = maxLen + _frm.Padding.Left + _frm.Padding.Right + 20

            'adjust btn location due to width change
            _btnOpen.Left = _frm.Width - _btnOpen.Width - 25

            ' Raises the minimum to the fitted size so the user cannot shrink the form below its
            ' content.
            _frm.MinimumSize = New Size(_frm.Width, _frm.Height)


            ' Blocks until the dialog closes through Escape, an opened item or the window button.
            _frm.ShowDialog(m_owner)
            ' A closed modal dialog is not disposed by Close. The reused buttons are taken off
            ' first so they are not disposed with it.
            _frm.Controls.Remove(_btnClear)
            _frm.Controls.Remove(_btnOpen)
            _frm.Dispose()

        End Sub

        ''' <summary>
        ''' With combineWithDir True, writes filePath relative to the folder that the False branch
        ''' resolves against. If the first segments differ, as with another drive, it returns the
        ''' path unchanged.
        ''' </summary>
        Private Function ToAbsPath(ByVal rel As String, Optional ByVal combineWithDir As Boolean = True) As String

            Dim abs As String = ""
            Dim baseDir As String = My.Application.Info.DirectoryPath


            If combineWithDir = True Then

                Dim relArr() As String = rel.Split("\"c)
                ' Relative to the folder the Else branch resolves against, so the two round-trip.
                Dim baseArr() As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(baseDir, ProjResources.GetString(3132) & ".")).Split("\"c)

                If relArr(0) <> baseArr(0) Then
                    Return rel
                End If

                Dim i As Integer

                ' After this loop, i is the first mismatching index, or Min(length) when every
                ' compared segment matches. Example: lengths 3 and 3, all equal, gives i = 3.
                For i = 1 To Math.Min(relArr.Length, baseArr.Length) - 1
                    If relArr(i) <> baseArr(i) Then Exit For
                Next
                Dim j As Integer

                ' Writes one "..\" for each unmatched base folder. Example: base C:\App\Bin and
                ' file C:\App\Docs\a.txt give i = 2, one "..\", and "..\Docs\a.txt".
                For j = 1 To baseArr.Length - i
                    ' When the file lies inside the base folder, baseArr.Length - i is 0 and no
                    ' "..\" is written.
                    abs += "..\"
                Next
                abs += String.Join("\", relArr, i, relArr.Length - i)
            Else
                ' GetFullPath collapses the "..\" segments, so "..\Docs\a.txt" from the example
                ' resolves back to C:\App\Docs\a.txt.
                abs = System.IO.Path.GetFullPath(System.IO.Path.Combine(baseDir, ProjResources.GetString(3132) & rel))
            End If
            Return abs

        End Function

        Private Function IsInMruItemsRestricted(ByVal filePath As String) As Boolean
            ' With validation off, every path is accepted without touching the disk.
            If m_Validate = False Then Return True

            Return System.IO.File.Exists(filePath)
        End Function

        ''' <summary>
        ''' Linear search using VB string equality. It returns the first matching index, or -1 when
        ''' nothing matches or the list is empty.
        ''' </summary>
        Private Function isInMruItems(ByVal filePath As String) As Integer
            Dim n As Integer = -1
            If mruItems.Count = 0 Then Return n

            For i As Integer = 0 To Me.mruItems.Count - 1
                Dim mi As mruItem = Me.mruItems.Item(i)
                If mi.FullPath = filePath Then
                    n = i
                    Exit For
                End If
            Next

            Return n
        End Function

        Private Sub UpdateRecentMenu()
            Dim currentIndex As Integer = 1


            Dim mi As mruItem = Nothing

            ' Rebuilding from an empty submenu keeps the menu in exact step with the list after
            ' any change.
            Me.mruRecentMenu.MenuItems.Clear()

            For Each mi In mruItems
                Dim e As New EventArgs()

                ' The menu shows the shortened Name, while Tag keeps the full path for
                ' mruFileItem_Click to raise.
                Dim mih As MenuItem = Me.mruRecentMenu.MenuItems.Add(currentIndex.ToString() & ProjResources.GetString(3142) & mi.Name, New EventHandler(AddressOf mruFileItem_Click))
                mih.Tag = mi.FullPath
                ' Stops after the entry at index MaxItems - 1. Example: MaxItems 10 with 12 items
                ' shows entries 1 to 10.
                If mruItems.IndexOf(mi) + 1 = Me.MaxItems Then Exit For
                currentIndex += 1
            Next

            ' In the same example, 12 > 10 adds the entry that opens showFullList.
            If mruItems.Count > Me.MaxItems Then
                Me.mruRecentMenu.MenuItems.Add(ProjResources.GetString(3148), New EventHandler(AddressOf showFullList))
            End If

            If mruItems.Count > 0 And m_showClearRecent Then
                ' A resource-titled entry with no handler is added just before the clear entry.
                Me.mruRecentMenu.MenuItems.Add(ProjResources.GetString(3162))
                Dim mr As MenuItem = Me.mruRecentMenu.MenuItems.Add(m_clearRecentTitle, New EventHandler(AddressOf Clear))
            End If

            ' The submenu is disabled whenever the list is empty.
            Me.mruRecentMenu.Enabled = mruItems.Count <> 0
        End Sub

        Public Event MruError(ByVal ex As MruException)

        ''' <summary>
        ''' Carries error details to MruError handlers. It is a structure passed by the event and is
        ''' never thrown.
        ''' </summary>
        Structure MruException
            Private m_errorType As MruErrorType
            Public innerException As String
            Public message As String

            Public Property ErrorType() As MruErrorType
                Get
                    Return m_errorType
                End Get
                Set(ByVal Value As MruErrorType)
                    m_errorType = Value
                End Set
            End Property

            Enum MruErrorType
                FileNotFound = 1
                FileWontOpen = 2
                NoSave = 3
                NonExistantDir = 4
            End Enum
        End Structure

        Private Structure mruItem
            Private _filePath As String
            Public Property FullPath() As String
                Get
                    Return Me._filePath
                End Get
                Set(ByVal Value As String)
                    Me._filePath = Value
                End Set
            End Property

            Public ReadOnly Property Name() As String
                Get
                    Dim leftChars As Integer = 3
                    ' The left and right parts plus one extra character make up Width. With Width
                    ' 35, RightChars is 31.
                    Dim RightChars As Integer = MRUMenu.Width - leftChars - 1
                    Dim s As String = FullPath

                    ' Paths longer than RightChars keep their first 3 and last RightChars
                    ' characters around a resource separator. Example: a 50-character path becomes
                    ' 3 + separator + 31 characters, while paths of 31 characters or fewer stay
                    ' whole.
                    If FullPath.Length - RightChars > 0 Then s = FullPath.Substring(0, leftChars) + ProjResources.GetString(3218) + FullPath.Substring(FullPath.Length - RightChars)

                    Return s
                End Get
            End Property
        End Structure


        ''' <summary>
        ''' The dialog is hidden and closed before the event is raised, so handlers run with it
        ''' already off screen. SelectedValue is the full path from the table.
        ''' </summary>
        Private Sub OpenSelectedItem()
            _frm.Hide()
            _frm.Close()

            RaiseEvent mruItemClick(_listbox.SelectedValue)
        End Sub

        ''' <summary>
        ''' Tag holds the full path that UpdateRecentMenu stored on the entry.
        ''' </summary>
        Private Sub mruFileItem_Click(ByVal sender As MenuItem, ByVal e As EventArgs)
            RaiseEvent mruItemClick(sender.Tag)
        End Sub


        Private Sub listbox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles _listbox.DoubleClick
            _frm.Hide()
            _frm.Close()

            RaiseEvent mruItemClick(_listbox.SelectedValue)
        End Sub


        Private Sub listbox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _listbox.SelectedIndexChanged
            ' Shows the full path for 2 seconds below the form, except when the value matches a
            ' resource string.
            Dim existingMsg As String = _listbox.SelectedValue.ToString

            If existingMsg = ProjResources.GetString(3168) Then Exit Sub

            Tip.Show(existingMsg, _frm, 0, _frm.Height, 2000)

        End Sub

        Private Sub frm_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _frm.KeyUp
            If e.KeyCode = Keys.Escape Then _frm.Close()

        End Sub

        Private Sub listbox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _listbox.KeyUp
            If e.KeyCode = Keys.Escape Then _frm.Close()
            ' Enter opens the selected item the same way the Open button and a double-click do.
            If e.KeyCode = Keys.Return Or e.KeyCode = Keys.Return Then OpenSelectedItem()
        End Sub

        Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _btnClear.Click
            Clear()
        End Sub


        Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _btnOpen.Click
            OpenSelectedItem()
        End Sub

    End Class

End Namespace
