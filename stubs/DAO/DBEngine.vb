' Stands in for DAO (the Access database engine) over SQLite: the engine that opens and
' creates the program's data files. Every .mdb/.efa/.bmd/project file is an SQLite file here.

Imports System.IO
Imports System.Runtime.InteropServices

Namespace DAO

    <ProgId("DAO.DBEngine.36")>
    <ComVisible(True)>
    Public Class DBEngine

        ' The databases this engine opened; a transaction covers those still open, as the
        ' default workspace's transaction covers its databases.
        Private ReadOnly opened As New List(Of Database)

        ''' <summary>
        ''' Opens an existing data file. Options (exclusive) is accepted and has no effect;
        ''' ReadOnly opens the file read-only; a connect string such as "MS Access;PWD=..." is
        ''' accepted and not checked (Missing.Value counts as none). With a "dBASE" connect string Name is a folder and each .dbf
        ''' file in it is a table.
        ''' </summary>
        Public Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal Connect As Object = Nothing) As Database
            Dim read_only As Boolean = False
            If Not IsNothing([ReadOnly]) AndAlso Not IsDBNull([ReadOnly]) Then read_only = CBool([ReadOnly])
            Dim conn_str As String = ""
            If Not IsNothing(Connect) AndAlso Not IsDBNull(Connect) AndAlso Not TypeOf Connect Is System.Reflection.Missing Then conn_str = CStr(Connect)
            If conn_str.Trim().StartsWith("dBASE", StringComparison.OrdinalIgnoreCase) Then
                Dim folder As String = Database.local_path(Name)
                If Not Directory.Exists(folder) Then Throw New DirectoryNotFoundException("'" & Name & "' is not a valid path.")
                Return New Database(Name, folder)
            End If
            Dim file_path As String = Database.local_path(Name)
            If Not File.Exists(file_path) Then Throw New FileNotFoundException("Could not find file '" & Name & "'.", Name)
            Dim db As New Database(Name, file_path, read_only)
            opened.Add(db)
            Return db
        End Function

        Public Sub BeginTrans()
            run_on_open("BEGIN")
        End Sub

        Public Sub CommitTrans(Optional ByVal Options As Integer = 0)
            run_on_open("COMMIT")
        End Sub

        ''' <summary>Undoes what was written since BeginTrans in the databases still open.</summary>
        Public Sub Rollback()
            run_on_open("ROLLBACK")
        End Sub

        Private Sub run_on_open(ByVal sql As String)
            opened.RemoveAll(Function(x) x.conn Is Nothing)
            For Each db In opened
                Using cmd = db.command(sql)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Sub

        ''' <summary>
        ''' Makes a new, empty data file. Locale and Options (the Jet format version) are accepted
        ''' and have no effect on an SQLite file.
        ''' </summary>
        Public Function CreateDatabase(ByVal Name As String, Optional ByVal Locale As Object = Nothing, Optional ByVal Options As Object = Nothing) As Database
            Dim file_path As String = Database.local_path(Name)
            If File.Exists(file_path) Then Throw New IOException("Database already exists.")
            Return New Database(Name, file_path, False)
        End Function

    End Class

    ' Declared by the files; none of their members is used.
    Public Class Workspace
    End Class

    Public Class User
    End Class

    Public Class Group
    End Class

End Namespace
