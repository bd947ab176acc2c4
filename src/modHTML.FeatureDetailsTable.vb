' Writes an HTML table describing one feature, identified by LID, from rows of the Data table in
' the database at current_fmdb. Each property is read by its own query on a fixed negative PID.
' Feature type and existing/new always produce a row, showing "Unknown" when no record matches.
' Each measured quantity produces a row only when a record exists and its Value is nonzero. The
' database is opened and closed within the one call, and the writer receives the table opening,
' header, rows and closing tags in that order.
Imports Microsoft.VisualBasic
Imports System
Imports System.Math
Imports MapWinGIS
Partial Module modHTML
    ''' <summary>
    ''' writer and LID are untyped, so the calls on them are late-bound; writer needs a WriteLine
    ''' method. LID goes through CLng in every query, so a value that cannot convert to Long throws
    ''' after the opening table tags have already been written.
    ''' </summary>
    Public Sub feature_details_table(ByVal writer, ByVal LID)

        Dim SQL As String
        Dim FMDB As DAO.Database
        Dim DB_engine As DAO.DBEngine
        Dim recordset As DAO.Recordset
        Dim Value

        DB_engine = New DAO.DBEngine
        ' A new engine and database connection are made on each call and closed at the end of the
        ' sub, so no connection is held between calls.
        FMDB = DB_engine.OpenDatabase(current_fmdb)

        writer.WriteLine("<table class=table1>")
        writer.WriteLine("<tbody>")

        'header
        writer.WriteLine("<thead>")
        writer.WriteLine("<tr>")
        writer.WriteLine("<th>Parameter</th>")
        writer.WriteLine("<th>Value</th>")
        writer.WriteLine("</tr>")
        writer.WriteLine("</thead>")

        'feature type
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=s1>Feature type</td>")
        ' The PID -3 row holds a code in its Value ID field, which
        ' Feature_Type_Name_data_dictionary turns into the name shown. If several rows match, only
        ' the first row of the recordset is read.
        SQL = "SELECT * from [Data] where [LID] = " & CLng(LID) & " and [PID] = -3"
        recordset = FMDB.OpenRecordset(SQL)
        If recordset.EOF Then
            Value = "Unknown"
        Else
            Value = Feature_Type_Name_data_dictionary(recordset.Fields("Value ID").Value)
        End If
        writer.WriteLine("<td class=s1>" & Value & "</td>")
        writer.WriteLine("</tr>")
        recordset.Close()

        'existing or new
        writer.WriteLine("<tr>")
        writer.WriteLine("<td class=s1>Existing or New</td>")
        SQL = "SELECT * from [Data] where [LID] = " & CLng(LID) & " and [PID] = -2"
        recordset = FMDB.OpenRecordset(SQL)
        If recordset.EOF Then
            Value = "Unknown"
        ElseIf recordset.Fields("Value ID").Value = 1 Then
            Value = "Existing"
        Else
            Value = "New"
        End If
        writer.WriteLine("<td class=s1>" & Value & "</td>")
        writer.WriteLine("</tr>")
        recordset.Close()

        'area
        SQL = "SELECT * from [Data] where [LID] = " & CLng(LID) & " and [PID] = -4"
        recordset = FMDB.OpenRecordset(SQL)
        If Not recordset.EOF Then
            If recordset.Fields("Value").Value <> 0 Then
                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1>Area (m²)</td>")
                writer.WriteLine("<td class=s1>" & recordset.Fields("Value").Value & "</td>")
                writer.WriteLine("</tr>")
            End If
            ' The recordset is closed only when a row was found, inside this branch.
            recordset.Close()
        End If

        'width
        SQL = "SELECT * from [Data] where [LID] = " & CLng(LID) & " and [PID] = -5"
        recordset = FMDB.OpenRecordset(SQL)
        If Not recordset.EOF Then
            If recordset.Fields("Value").Value <> 0 Then
                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1>Width (m)</td>")
                writer.WriteLine("<td class=s1>" & recordset.Fields("Value").Value & "</td>")
                writer.WriteLine("</tr>")
            End If
            recordset.Close()
        End If

        'length
        SQL = "SELECT * from [Data] where [LID] = " & CLng(LID) & " and [PID] = -6"
        recordset = FMDB.OpenRecordset(SQL)
        If Not recordset.EOF Then
            If recordset.Fields("Value").Value <> 0 Then
                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1>Length (m)</td>")
                writer.WriteLine("<td class=s1>" & recordset.Fields("Value").Value & "</td>")
                writer.WriteLine("</tr>")
            End If
            recordset.Close()
        End If

        'number
        SQL = "SELECT * from [Data] where [LID] = " & CLng(LID) & " and [PID] = -7"
        recordset = FMDB.OpenRecordset(SQL)
        If Not recordset.EOF Then
            If recordset.Fields("Value").Value <> 0 Then
                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1>Number</td>")
                writer.WriteLine("<td class=s1>" & recordset.Fields("Value").Value & "</td>")
                writer.WriteLine("</tr>")
            End If
            recordset.Close()
        End If

        'height
        SQL = "SELECT * from [Data] where [LID] = " & CLng(LID) & " and [PID] = -8"
        recordset = FMDB.OpenRecordset(SQL)
        If Not recordset.EOF Then
            If recordset.Fields("Value").Value <> 0 Then
                writer.WriteLine("<tr>")
                writer.WriteLine("<td class=s1>Height (m)</td>")
                writer.WriteLine("<td class=s1>" & recordset.Fields("Value").Value & "</td>")
                writer.WriteLine("</tr>")
            End If
            recordset.Close()
        End If

        'distance
        SQL = "SELECT * from [Data] where [LID] = " & CLng(LID) & " and [PID] = -9"
        recordset = FMDB.OpenRecordset(SQL)
        If Not recordset.EOF Then
            ' For distance and adjacent-arable length, a null Value is checked first and leads to
            ' no row, rather than being compared with zero.
            If IsDBNull(recordset.Fields("Value").Value) = False Then
                If recordset.Fields("Value").Value <> 0 Then
                    writer.WriteLine("<tr>")
                    writer.WriteLine("<td class=s1>Distance to SNH (m)</td>")
                    writer.WriteLine("<td class=s1>" & recordset.Fields("Value").Value & "</td>")
                    writer.WriteLine("</tr>")
                End If
            End If
            recordset.Close()
        End If

        'length adjacent arable
        SQL = "SELECT * from [Data] where [LID] = " & CLng(LID) & " and [PID] = -10"
        recordset = FMDB.OpenRecordset(SQL)
        If Not recordset.EOF Then
            If IsDBNull(recordset.Fields("Value").Value) = False Then
                If recordset.Fields("Value").Value <> 0 Then
                    writer.WriteLine("<tr>")
                    writer.WriteLine("<td class=s1>Length of edge adjacent to arable land (m)</td>")
                    writer.WriteLine("<td class=s1>" & recordset.Fields("Value").Value & "</td>")
                    writer.WriteLine("</tr>")
                End If
            End If
            recordset.Close()
        End If

        ' Closes the body and table opened at the top, so the output stays balanced however many
        ' rows were omitted.
        writer.WriteLine("</tbody>")
        writer.WriteLine("</table>")

        ' Drops the last recordset reference and closes the database opened at the start of the
        ' sub.
        recordset = Nothing
        FMDB.Close()
        FMDB = Nothing
    End Sub
End Module
