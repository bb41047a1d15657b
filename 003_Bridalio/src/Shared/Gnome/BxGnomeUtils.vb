' Builds argument strings for the zenity dialog tool and runs them through Util.BxShell.Execute.
' GnomeUtil turns a Windows-style pipe-separated file filter into label|patterns pairs.
' W2ZFileFilter wraps each pair as a --file-filter option. File choosing goes through one lazily
' created shared Zenity instance, while the info dialog is shared.
Namespace [Shared].Gnome
Public Class GnomeUtil

    ''' <summary>
    ''' Pairs successive description and pattern parts, e.g. "Text|*.txt;*.log|All|*.*" gives four
    ''' parts and returns "Text|*.txt *.log" and "All|*.*".
    ''' </summary>
    Public Shared Function WinFileFilter2GtkFileFilter(winFileFilter As String) As String()
        Dim gtkFilter As String()
        Dim fil = winFileFilter.Split("|"c)
        ' The result has one slot per description/pattern pair, half the part count.
        ReDim gtkFilter(fil.Length \ 2 - 1)
        For i = 0 To fil.GetUpperBound(0) Step 2
            gtkFilter(i \ 2) = fil(i) & "|" & fil(i + 1).Replace(";"c, " "c)
        Next
        Return gtkFilter
    End Function

End Class

Public Class Zenity
    ''' <summary>
    ''' Created on the first GetInstance call and returned unchanged afterwards.
    ''' </summary>
    Private Shared theInstance As Zenity

    Public Shared Function GetInstance() As Zenity
        If theInstance Is Nothing Then
            theInstance = New Zenity()
        End If
        Return theInstance
    End Function

    ''' <summary>
    ''' Any exception, including Trim on a Nothing filter, yields an empty string, so the dialog
    ''' opens without filters.
    ''' </summary>
    Private Function W2ZFileFilter(aWinFileFilter As String) As String
        Dim result As String = String.Empty
        Try
            If Not String.IsNullOrEmpty(aWinFileFilter.Trim()) Then
                Dim filterStringArrayB = GnomeUtil.WinFileFilter2GtkFileFilter(aWinFileFilter)
                For Each item As String In filterStringArrayB
                    result &= " --file-filter='" & item & "'"
                Next
            End If
        Catch ex As Exception
            result = String.Empty
        End Try
        Return result
    End Function

    Public Function ChooseOpenFile(Optional title As String = "", Optional filter As String = "") As String
        Dim args As String = "--file-selection"
        If Not String.IsNullOrEmpty(title) Then
            args &= " --title '" & title & "'"
        End If
        args &= W2ZFileFilter(filter)
        Return Util.BxShell.Execute("zenity", args)
    End Function

    Public Function ChooseSaveFile(Optional title As String = "", Optional filepath As String = "", Optional filter As String = "") As String
        Dim args As String = "--file-selection --save"
        If Not String.IsNullOrEmpty(title) Then
            args &= " --title '" & title & "'"
        End If
        If Not String.IsNullOrEmpty(filepath) Then
            args &= " --filename='" & filepath & "'"
        End If
        args &= W2ZFileFilter(filter)
        Return Util.BxShell.Execute("zenity", args)
    End Function

    Public Shared Sub ShowInfoDialog(text As String)
        Util.BxShell.Execute("zenity", String.Format("--info --text=""{0}""", text))
    End Sub

End Class


End Namespace
