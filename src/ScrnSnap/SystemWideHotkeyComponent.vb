Imports System
Imports System.ComponentModel
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Text

'// Namespace declaration	
Namespace ScrnSnap
    ''' <summary>
    ''' Registers one system-wide hotkey and raises HotkeyPressed from a thread-pool wait callback,
    ''' so handlers never run on the UI thread and must marshal before touching controls.
    ''' </summary>
    <Serializable(), System.Drawing.ToolboxBitmapAttribute(GetType(SystemWideHotkeyComponent), "toolboximage.bmp"), DefaultProperty("HotkeyCombination")> Public Class SystemWideHotkeyComponent : Inherits Component

#Region "Member Properties"

        ''' <summary>
        ''' Shared by every instance; only the verbose level turns on the trace line in
        ''' OnHotkeyPressed.
        ''' </summary>
        Public Shared ComponentTraceSwitch As TraceSwitch = New TraceSwitch("ComponentTrace", "Trace Component Events")

        '/ <summary>
        '/ Enables the client of this component to be notified whenever the hotkey is pressed.
        '/ </summary>
        Public Event HotkeyPressed As EventHandler

        '/ <summary>
        '/ The hotkey modifier key
        '/ </summary>
        Private _modifierKey As HotkeyModifierDefinition = New HotkeyModifierDefinition()

        '/ <summary>
        '/ The unicode value constituting the hotkey combo
        '/ </summary>
        Private _hotkeyCombination As System.Windows.Forms.Keys

        ''' <summary>
        ''' Zero means no atom is held; RegisterHotKey creates an ID, wait handle and listener only
        ''' while this is zero, and HotkeyWaitCallback then registers no further wait.
        ''' </summary>
        Private _hotkeyOwnerID As Integer

        '/ <summary>
        '/ The object which encapsulates the hotkey as run by the system
        '/ </summary>
        Private SystemHotkey As GlobalHotkeyListener

        '/ <summary>
        '/ The handle of the thread on which the runtime hotkey listener event loop runs
        '/ </summary>
        Private _hotkeyListenerThreadHandle As RegisteredWaitHandle = Nothing

        '/ <summary>
        '/ The fail-safe timeout value expressed in milliseconds
        '/ </summary>
        Private _eventLoopTerminationTimeout As Integer = 50

        Private components As System.ComponentModel.IContainer

        '/ <summary>
        '/ ctor
        '/ </summary>
        '/ <param name="Container"></param>
        Public Sub New(ByVal Container As System.ComponentModel.IContainer)
            '/ Required for Windows.Forms Class Composition Designer support
            Me.New()
            ' Adding to the designer container ties this component's disposal to the container's.
            Container.Add(Me)
        End Sub

        '/ <summary>
        '/ ctor
        '/ </summary>
        Public Sub New()
            MyBase.New()

            Me.InitializeComponent()
        End Sub

        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
                ' A zero ID also stops HotkeyWaitCallback from registering another wait.
                If (Not _hotkeyOwnerID = 0) Then
                    Kernel32.GlobalDeleteAtom(_hotkeyOwnerID)
                    _hotkeyOwnerID = 0
                End If
                If Not (_hotkeyListenerThreadHandle Is Nothing) Then _hotkeyListenerThreadHandle.Unregister(Nothing)
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

#Region "Methods & Functions"

        '<summary>
        'Invokes the hotkey event. Started on the thread which registered the hotkey
        '</summary>
        Protected Sub OnHotkeyPressed(ByVal e As HotkeyEventArgs)
            If ComponentTraceSwitch.TraceVerbose Then
                System.Diagnostics.Trace.Write("Firing HotkeyPressed event from ", Me.GetType().ToString())
            End If
            ' Runs on the thread-pool thread whose wait completed, not the thread that registered
            ' the hotkey.
            RaiseEvent HotkeyPressed(Me, e)
        End Sub

        '/ <summary>
        '/ Required method for Designer support - do not modify
        '/ the contents of this method with the code editor.
        '/ </summary>
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            components = New System.ComponentModel.Container()
        End Sub

        Private Sub RegisterHotKey()
            ' In the designer no atom, wait or listener is created; property changes only update
            ' fields.
            If (DesignMode) Then
                Exit Sub
            End If

            ' The modifier definition is needed both for the atom name and for the listener's
            ' flags.
            If (_modifierKey Is Nothing) Then _modifierKey = New HotkeyModifierDefinition()

            If (Not _hotkeyOwnerID = 0) Then
                If (Kernel32.GlobalDeleteAtom(_hotkeyOwnerID) > 0) Then
                    Throw New Win32Exception()
                End If
                _hotkeyOwnerID = 0
                If Not (_hotkeyListenerThreadHandle Is Nothing) Then _hotkeyListenerThreadHandle.Unregister(Nothing)
            End If

            ' /*Register the hotkey with the system if the existing hotkey was changed
            '* and also start the 'system keyboard listener thread'*/
            '// If neither of these have been run then initialize
            If _hotkeyOwnerID = 0 Then
                ' The atom value doubles as the hotkey ID handed to the listener.
                _hotkeyOwnerID = _CreateUniqueID()
                Dim hotkeySignal As ManualResetEvent
                ' Starts unsignalled and is handed to the listener; signalling it is what wakes
                ' HotkeyWaitCallback.
                hotkeySignal = New ManualResetEvent(False)
                ' executeOnlyOnce is True, so each callback must register the next wait itself.
                _hotkeyListenerThreadHandle = ThreadPool.RegisterWaitForSingleObject(hotkeySignal, AddressOf HotkeyWaitCallback, hotkeySignal, Timeout.Infinite, True)
                SystemHotkey = New GlobalHotkeyListener(_hotkeyOwnerID, _modifierKey.ModifierFlags, CInt(_hotkeyCombination), hotkeySignal)
            End If
        End Sub

        Private Function _CreateUniqueID() As Integer
            Dim hotkeyIDString As String
            Dim hotkeyID As Integer
            ' A fixed prefix plus key and modifier text, so the same combination always produces
            ' the same atom name.
            hotkeyIDString = "EC9AD625-DD83-411d-8F7C-EFCCF3E51643" + _hotkeyCombination.ToString() + "+" + _modifierKey.ToString()
            Try
                hotkeyID = Kernel32.GlobalAddAtom(hotkeyIDString)
            Catch ex As Win32Exception
                Throw ex
            End Try
            Return hotkeyID
        End Function

#End Region

#Region "Runtime callbacks"

        '/ <summary>
        '/ Handles the Win32 API callback on our behalf
        '/ </summary>
        '/ <param name="state">Actually the object reference to the EventWaitHandle which
        '/the runtime is waiting on</param>
        '/ <param name="timedOut">Hard-coded value - true /false since this parameter is not supplied to
        '/ the real Win32 API call when hooking into the event wait on behalf of the owning thread.</param>
        Public Sub HotkeyWaitCallback(ByVal state As Object, ByVal timedOut As Boolean)
            ' Once disposed, no further wait is registered.
            If _hotkeyOwnerID = 0 Then Exit Sub
            Dim hotkeySignal As ManualResetEvent = state
            ' A manual-reset event stays signalled until reset, so without this later waits would
            ' keep completing at once. It is reset before the next wait is registered.
            hotkeySignal.Reset()
            '/ What we essentially have here is a hook into the Win32 API 'System Keyboard Event Loop'
            _hotkeyListenerThreadHandle = System.Threading.ThreadPool.RegisterWaitForSingleObject(state,
                New System.Threading.WaitOrTimerCallback(AddressOf HotkeyWaitCallback),
                state,
                _eventLoopTerminationTimeout,
                True)
            ' The re-registered wait times out after 50 ms, so this runs about every 50 ms with
            ' timedOut True; only a signalled wait raises the event.
            '/ System doesn't wait for a keyboard interrupt
            If Not (timedOut) Then
                '/ Raise the HotkeyPressed event here
                OnHotkeyPressed(New HotkeyEventArgs(_hotkeyCombination, _modifierKey))
            End If
        End Sub

#End Region

#Region "Properties"

        '/ <summary>
        '/ True if the ALT key is part of the hotkey combination
        '/ </summary>
        <DefaultValue(False), Category("Key"), Description("True if the ALT key is part of the expression")> Private Property UseAlt() As Boolean
            Get
                ' These modifier properties are private and reached only through
                ' HotkeyCombination; none of their setters re-registers the hotkey.
                Return _modifierKey.AltKey
            End Get
            Set(ByVal Value As Boolean)
                _modifierKey.AltKey = Value
            End Set
        End Property

        '/ <summary>
        '/ Determines whether the CTRL key is a part of the hotkey combination
        '/ Exposed as a configuable item in the designer design-time
        '/ </summary>
        <DefaultValue(False), Description("True if CTRL is part of the hotkey ")> Private Property UseCtrl() As Boolean
            Get
                Return _modifierKey.CtrlKey
            End Get
            Set(ByVal Value As Boolean)
                _modifierKey.CtrlKey = Value
            End Set
        End Property

        '/ <summary>
        '/ Determines whether the SHIFT is a part of the hotkey combination
        '/ Exposed as a configuable item in the designer at design-time
        '/ </summary>
        <DefaultValue(False), Description("True if SHIFT is part of the hotkey")> Private Property UseShift() As Boolean
            Get
                Return _modifierKey.ShiftKey
            End Get
            Set(ByVal Value As Boolean)
                _modifierKey.ShiftKey = Value
            End Set
        End Property

        '/ <summary>
        '/ Determines whether the WIN key is a part of the hotkey combination
        '/ Exposed as a configuable item in the designer. Default value False
        '/ </summary>
        <DefaultValue(False), Description("True if the WIN key is part of the hotkey ")> Private Property UseWin() As Boolean
            Get
                Return _modifierKey.WinKey
            End Get
            Set(ByVal Value As Boolean)
                _modifierKey.WinKey = Value
            End Set
        End Property

        '/ <summary>
        '/ The character which defines the hotkey (ie the key the user must press in combination with the
        '/ modifiers to activate the event (and HotkeyPressed delegate).
        '/ </summary>
        <DefaultValue(System.Windows.Forms.Keys.A), Description("Specifies which key triggers the hotkey")> Private Property HotKeyChar() As System.Windows.Forms.Keys
            Get
                Return _hotkeyCombination
            End Get
            Set(ByVal Value As System.Windows.Forms.Keys)
                '/ Ensure we have a key that can be used as part of a hotkey combination.
                '/ Over "complicated", but useful nevertheless
                If Value = System.Windows.Forms.Keys.F12 Then
                    Throw New ArgumentException("Cannot use the F12 key as a valid hotkey.")
                End If
                ' Modifier keys alone are rejected here; they belong in the Use flags instead.
                If (Value = System.Windows.Forms.Keys.Alt) Then
                    Throw New ArgumentException("Cannot use the ALT key as the valid hotkey.")
                End If
                If (Value = System.Windows.Forms.Keys.Shift) Then
                    Throw New ArgumentException("Cannot use the SHIFT key as a valid hotkey.")
                End If
                If (Value = System.Windows.Forms.Keys.Control) Then
                    Throw New ArgumentException("Cannot use the control key as a valid hotkey")
                End If
                ' Re-registers only when the key changes, so a change of modifiers with the same
                ' key leaves the registration untouched.
                If Not (Value = _hotkeyCombination) Then
                    _hotkeyCombination = Value
                    RegisterHotKey()
                End If
            End Set
        End Property

        '/ <summary>
        '/ A string formatter for the hotkey combo.
        '/ </summary>
        <DefaultValue("None")>
        Public Property HotkeyCombination() As String
            Get
                ' Round-trips with the setter, e.g. "ALT+CTRL+A" parses back to the same flags and
                ' key.
                Return Me.ToString()
            End Get
            Set(value As String)
                If Not (value Is Nothing) Then
                    ' This local shadows the field; only the incoming text is upper-cased.
                    Dim _hotkeyCombination As String = value.ToUpper()
                    ' Substring tests, not token parsing; "WIN+CTRL+A" gives Win and Ctrl true,
                    ' Alt and Shift false.
                    UseAlt = _hotkeyCombination.IndexOf("ALT") > -1
                    UseShift = _hotkeyCombination.IndexOf("SHIFT") > -1
                    UseCtrl = _hotkeyCombination.IndexOf("CTRL") > -1
                    UseWin = (_hotkeyCombination.IndexOf("WIN") > -1)
                    ' The text after the last "+" is the key. One character gives its code, e.g.
                    ' "CTRL+A" gives 65, Keys.A; a longer name is a Keys name, e.g. "CTRL+F5" or
                    ' "CTRL+D1". An empty string throws here.
                    Dim keyName As String = _hotkeyCombination.Substring(_hotkeyCombination.LastIndexOf("+"c) + 1)
                    HotKeyChar = If(keyName.Length = 1, CType(AscW(keyName), System.Windows.Forms.Keys), CType([Enum].Parse(GetType(System.Windows.Forms.Keys), keyName, True), System.Windows.Forms.Keys))
                End If
            End Set
        End Property

        '/ <summary>
        '/ Provides a formatted string representation of the hotkey combination
        '/ </summary>
        '/ <returns>A formatted string, ending in the char value
        '/ with each key combination separated by the '+' symbol
        '/ e.g. "ALT+CTRL+A"</returns>
        Public Shadows Function ToString() As String
            ' Fixed order ALT, CTRL, SHIFT, WIN, then the Keys name; Shadows means a call through
            ' an Object or Component reference gets the base ToString instead.
            Dim sHotkey As StringBuilder = New StringBuilder()
            If (UseAlt) Then sHotkey.Append("ALT+")
            If (UseCtrl) Then sHotkey.Append("CTRL+")
            If (UseShift) Then sHotkey.Append("SHIFT+")
            If (UseWin) Then sHotkey.Append("WIN+")
            sHotkey.Append(HotKeyChar.ToString())
            Return sHotkey.ToString()
        End Function

#End Region

    End Class
End Namespace
