Imports System.IO

Namespace ScrnSnap
Module MyIO

    ''' <summary>
    ''' Busy-waits for interval milliseconds while pumping messages, so the UI keeps repainting.
    ''' Zero or a negative value returns at once.
    ''' </summary>
    Private Sub Wait(ByVal interval As Integer)
        Dim sw As New Stopwatch

        ' Pause for a while in process
        sw.Start()
        Do While sw.ElapsedMilliseconds < interval
            Application.DoEvents() ' Allow other process to execute                
        Loop
        sw.Stop()

    End Sub

    ''' <summary>
    ''' An empty path comes back as "\".
    ''' </summary>
    Public Function StandardizePath(ByVal path As String) As String
        'Make sure the path ends with a '\'
        If Right(path, 1) <> "\" Then
            Return path & "\"
        Else
            Return path
        End If
    End Function

    ''' <summary>
    ''' Scrnshot_Number is ByRef, so the caller's counter ends at the number used in the returned
    ''' name. Returns Nothing when auto-save is off.
    ''' </summary>
    Public Function CreateFile(ByRef Scrnshot_Number As Integer, ByVal Dir_Path As String, ByVal FileName_Prefix As String, ByVal FileName_Subfix As String) As String

        If Frm_Main.MITEM_AutoSveImg.Checked = True Then

            'Check if the savepath as a '\' 
            'at the end. If not add one.
            Dir_Path = StandardizePath(Dir_Path)

            ' If path doest exist then
            If Not Directory.Exists(Dir_Path) Then
                ' Create the path
                IO.Directory.CreateDirectory(Dir_Path)
                ' A new folder holds no files, so numbering restarts at 1.
                Scrnshot_Number = 0
            End If

            ' Try the next file number
TRYNEXTFILE1:
            If Scrnshot_Number < 0 Then Stop
            Scrnshot_Number += 1

            Dim ActiveFileName As String

            If Frm_Main.MITEM_UseDly.Checked Then
                ' Val reads an empty or non-numeric delay box as no delay.
                Wait(CInt(Val(Frm_TimeDelay.TB_DelayValue.Text)))
                ' For example "C:\Shots", "Snap" and 7 give "C:\Shots\Snap7.png" on Windows.
                ' Format "0" adds no padding, so 10 follows 9.
                ActiveFileName = Frm_Main.TB_FilePath.Text & IO.Path.DirectorySeparatorChar & Frm_Main.TB_FileName.Text
                ActiveFileName &= Format(Scrnshot_Number, "0")
                ActiveFileName = ActiveFileName & "." & FileName_Subfix
            Else
                ActiveFileName = Frm_Main.TB_FilePath.Text & IO.Path.DirectorySeparatorChar & Frm_Main.TB_FileName.Text
                ActiveFileName &= Format(Scrnshot_Number, "0")
                ActiveFileName = ActiveFileName & "." & FileName_Subfix
            End If

            ' Errors from the sound, status text or clipboard are swallowed so they never stop a
            ' file name being returned.
            Try
                If Frm_Main.MITEM_PlySnd.Checked Then My.Computer.Audio.Play(My.Resources.Shutter, AudioPlayMode.Background)

                Frm_Main.SB_PathPanel.Text = ActiveFileName
                If Frm_Main.MITEM_CpyPath.Checked Then My.Computer.Clipboard.SetText(Frm_Main.SB_PathPanel.Text)
            Catch ex As Exception
            End Try

            ' If the name is taken, the next number is tried, so an existing file is never reused.
            If IO.File.Exists(ActiveFileName) Then GoTo TRYNEXTFILE1

            ' Only the name returned goes into the recent list, not the taken ones skipped above.
            Frm_Main._MRU.AddItem(ActiveFileName)
            Return ActiveFileName

        Else

            If Frm_Main.MITEM_PlySnd.Checked Then My.Computer.Audio.Play(My.Resources.Shutter, AudioPlayMode.Background)

            Return Nothing

        End If

    End Function

End Module
End Namespace
