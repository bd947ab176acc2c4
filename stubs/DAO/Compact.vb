' Stands in for DAO (the Access database engine) over SQLite: compacting a data file
' (DBEngine.CompactDatabase).

Imports System.IO
Imports Mono.Data.Sqlite

Namespace DAO

    Partial Public Class DBEngine

        ''' <summary>
        ''' Writes a compacted copy of the data file SrcName to DstName, which must not exist yet;
        ''' SrcName is left as it is. The locales and options are accepted and have no effect.
        ''' </summary>
        Public Sub CompactDatabase(ByVal SrcName As String, ByVal DstName As String, Optional ByVal DstLocale As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal SrcLocale As Object = Nothing)
            Dim src As String = Database.local_path(SrcName)
            Dim dst As String = Database.local_path(DstName)
            If Not File.Exists(src) Then Throw New FileNotFoundException("Could not find file '" & SrcName & "'.", SrcName)
            If File.Exists(dst) Then Throw New IOException("Database already exists.")
            File.Copy(src, dst)
            Using conn As New SqliteConnection("Data Source=" & dst & ";Version=3;Pooling=False")
                conn.Open()
                Using cmd As New SqliteCommand("VACUUM", conn)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

    End Class

End Namespace
