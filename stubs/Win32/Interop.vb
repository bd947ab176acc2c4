' Stand-in for the Windows API call the program makes through its Interop class (kernel32's
' GetShortPathName), which can't be had here. This file system keeps no 8.3 short names, so, as
' Windows does on a volume without them, the short path of a file is its long path.
Public Class Interop

    ''' <summary>
    ''' With no buffer, or one too small, returns the length the buffer needs, including the
    ''' terminating null; otherwise fills the buffer and returns the length without the null.
    ''' A path that does not exist gives 0.
    ''' </summary>
    Public Shared Function GetShortPathName(ByVal lpszLongPath As String, ByVal lpszShortPath As Object, ByVal cchBuffer As Integer) As Integer
        If Not System.IO.File.Exists(lpszLongPath) AndAlso Not System.IO.Directory.Exists(lpszLongPath) Then Return 0
        If lpszShortPath Is Nothing OrElse cchBuffer <= lpszLongPath.Length Then Return lpszLongPath.Length + 1
        Dim buffer As System.Text.StringBuilder = lpszShortPath
        buffer.Clear().Append(lpszLongPath)
        Return lpszLongPath.Length
    End Function

End Class
