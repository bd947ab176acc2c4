Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System

Module modGetDataCore


    ''' <summary>
    ''' Clears all six tables first so a repeated call starts from empty; every row then adds its
    ''' IID to each table.
    ''' </summary>
    Public Sub load_IID_data_dictionaries()
        'This sub loads the IID indicator meta data into memory as 
        'dictionaries for quick access
        IID_Name_data_dictionary.Clear()
        IID_Type_data_dictionary.Clear()
        IID_Area_Importance_data_dictionary.Clear()
        IID_DBFName_data_dictionary.Clear()
        IID_direction_data_dictionary.Clear()
        IID_scaling_data_dictionary.Clear()
        Dim sql As String
        Dim db As DAO.Database
        Dim dbe As New DAO.DBEngine
        Dim rs As DAO.Recordset
        Dim i, r As Object
        db = dbe.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_DB_PASSWORD")
        sql = "SELECT * from [A01 Indicator List]"
        rs = db.OpenRecordset(sql)
        ' DAO counts only rows it has visited, so moving to the last row makes RecordCount the
        ' full total. An empty table has no last row and is skipped.
        If Not rs.EOF Then
            rs.MoveLast()
            r = rs.RecordCount
            rs.MoveFirst()
            i = 0
            Do
                i = i + 1
                IID_Name_data_dictionary.Add(rs.Fields("IID").Value, CStr(rs.Fields("Indicator name").Value))
                IID_Type_data_dictionary.Add(rs.Fields("IID").Value, rs.Fields("Type").Value)
                IID_Area_Importance_data_dictionary.Add(rs.Fields("IID").Value, rs.Fields("Area importance").Value)
                IID_DBFName_data_dictionary.Add(rs.Fields("IID").Value, rs.Fields("DBF name").Value)
                IID_direction_data_dictionary.Add(rs.Fields("IID").Value, rs.Fields("Impact direction").Value)
                IID_scaling_data_dictionary.Add(rs.Fields("IID").Value, rs.Fields("Scaling").Value)
                ' Leaving after the r-th row keeps MoveNext from stepping past the last record.
                If i = r Then Exit Do
                rs.MoveNext()
            Loop
        End If
        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
    End Sub

End Module
