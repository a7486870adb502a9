' Loads a table of material names and sound speeds from lines of the form name=value and answers
' lookups by name. Names and values are kept in two parallel arrays that share an index, and
' Counter marks how many slots are filled. The constructor reads and orders the table once, and
' getSpeed then scans only the first Counter entries.
Imports System.IO

Namespace UT_Module

''' <summary>
''' 音速テーブル
''' </summary>
Public Class MaterialSpd

    ''' <summary>
    ''' Fixed capacity of 1000 name/value slots; a file with more lines than that raises an index
    ''' exception while loading.
    ''' </summary>
    Dim Mat_Sonic_Table_Name As String() = New String(999) { }

    Dim Counter As Integer = 0
    Dim Mat_Sonic_Table_Value As Double() = New Double(999) { }


    ''' <summary>
    ''' MaterialSpeed.dbからの情報を取得
    ''' </summary>
    Sub New()
        ' The relative path resolves against the process's current directory. A missing file
        ' throws here, before the Try block, so nothing is loaded.
        Dim FileForRead As New StreamReader("MaterialSpeed.db")
        Dim Line As String
        Dim ValueEntry As String()


        Dim i As Integer
        Dim j As Integer
        Dim Temp As String
        Dim tempdb As Double

        Try
            Line=FileForRead.ReadLine()

            ' The loop ends at end of file as well as at a blank line, because Visual Basic's <>
            ' treats Nothing as equal to an empty string. Lines after a blank one are never read.
            While (Line <> "")
                ValueEntry = Line.Split("="c)
                Mat_Sonic_Table_Name(Counter) = ValueEntry(0)
                ' Only the text before the first '=' and the text between the first and second '='
                ' are used, and the number is parsed with the current culture. A line with no '='
                ' has no ValueEntry(1) and throws.
                Mat_Sonic_Table_Value(Counter) = Convert.ToDouble(ValueEntry(1))
                Counter += 1
                Line = FileForRead.ReadLine()
            End While
        Finally
            FileForRead.Close()
        End Try
        For i = 0 To Counter - 2 'ソートのメイン文です。何をやっているかは、アルゴリズムの本でも見てください。
            For j = i + 1 To Counter - 1
                ' Compares the first character only, and each name swap is mirrored in the value
                ' array so pairs stay aligned. For example, "Steel" and "Aluminum" swap because
                ' 'S' > 'A'. An empty name throws here.
                If Mat_Sonic_Table_Name(i).ToCharArray()(0) > Mat_Sonic_Table_Name(j).ToCharArray()(0) Then
                    Temp = Mat_Sonic_Table_Name(i)
                    Mat_Sonic_Table_Name(i) = Mat_Sonic_Table_Name(j)
                    Mat_Sonic_Table_Name(j) = Temp

                    tempdb = Mat_Sonic_Table_Value(i)
                    Mat_Sonic_Table_Value(i) = Mat_Sonic_Table_Value(j)
                    Mat_Sonic_Table_Value(j) = tempdb
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' 引数の文字から音速テーブルを検索し、その音速を返す
    ''' </summary>
    ''' <param name="mat_name">音速を知りたい材料の名前</param>
    ''' <returns>音速[m/s]</returns>
    Public Function getSpeed(ByVal mat_name As String) As Double
        Dim i As Integer

        For i = 0 To Counter - 1
            ' Case-insensitive linear match over the loaded entries. When a name repeats, the
            ' first match after sorting wins.
            If (mat_name.ToUpper() = Mat_Sonic_Table_Name(i).ToUpper()) Then
                Return Mat_Sonic_Table_Value(i)
            End If
        Next
        Throw New Exception("対応する音速値が存在しません。")
    End Function

End Class
End Namespace
