' Fills in the URL field of each row in the PPDB data table after the user confirms. Each record's
' ID is built into a report address and checked with URLExists. If that check does not return 1, a
' second address is tried. A wait cursor, status label and progress bar are shown while the DAO
' recordset is walked from first to last row, and they are reset once the recordset and database
' are closed.
#Region "Imports"
Imports MapWinGIS
Imports System.Drawing.Printing
#End Region

Partial Public Class frmAdminCentral
    Inherits System.Windows.Forms.Form


#Region "Ref Controls"
    '******************************************************************************
    '
    'Hidden controls code
    '
    '******************************************************************************
    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        Dim SQL As String
        Dim rs As DAO.Recordset
        Dim rstatus As Object
        Dim i As Object
        Dim db As DAO.Database
        Dim dbe As DAO.DBEngine

        Dim MaxCount As Object
        Dim Dbtable As Object
        Dim ID As Object
        Dim FullURL As Object
        Dim r As Object

        r = MsgBox("This will add PPDB URLs to the database. Do you want to proceed?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Update Guidance")

        ' Only Yes continues; No or Cancel leaves the table untouched.
        If r = vbCancel Or r = vbNo Then Exit Sub

        Dbtable = "P10 PPDB Data Full"

        Cursor.Current = Cursors.WaitCursor
        Me.UseWaitCursor = True

        ToolStripStatusLabel1.Text = "Checking URLs..."

        'Initialise DAO
        ' The DAO engine is created directly through the DAO reference.
        dbe = New DAO.DBEngine
        db = dbe.OpenDatabase(modMain.efadb, False, False, "MS Access;PWD=<password>")

        SQL = "SELECT * from [" & Dbtable & "]"

        rs = db.OpenRecordset(SQL)
        ' Moving to the last row before reading RecordCount makes DAO count every row rather than
        ' only those visited so far; MoveFirst then returns to the start.
        rs.MoveLast()
        MaxCount = rs.RecordCount
        rs.MoveFirst()

        ToolStripProgressBar1.Maximum = MaxCount
        ToolStripProgressBar1.Value = 0

        ToolStripStatusLabel1.Visible = True
        ToolStripProgressBar1.Visible = True


        ' Lets the form repaint the label and progress bar before the long loop begins.
        Application.DoEvents()

        i = 0

        Do
            i = i + 1
            ID = rs.Fields("ID").Value

            FullURL = "https://sitem.herts.ac.uk/aeru/ppdb/en/Reports/" & ID & ".htm"
            rstatus = URLExists(FullURL)

            ' Only a status of 1 counts as found, and the record is then edited and saved in
            ' place.
            If rstatus = 1 Then
                rs.Edit()
                rs.Fields("URL").Value = FullURL
                rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
            Else
                'Try BPDB URL
                FullURL = "https://sitem.herts.ac.uk/aeru/bpdb/Reports/" & ID & ".htm"
                rstatus = URLExists(FullURL)
                ' If the second check also fails, the row's URL field keeps its previous value.
                If rstatus = 1 Then
                    rs.Edit()
                    rs.Fields("URL").Value = FullURL
                    rs.Update(DAO.UpdateTypeEnum.dbUpdateRegular)
                Else
                End If
            End If

            ToolStripProgressBar1.Value = i

            ' The counter ends the loop, not EOF: with MaxCount 3, rows 1 to 3 are processed and
            ' the loop exits before any MoveNext past the last row, so the progress value never
            ' exceeds Maximum.
            If i = MaxCount Then Exit Do
            rs.MoveNext()

        Loop

        rs.Close()
        rs = Nothing
        db.Close()
        db = Nothing
        Cursor.Current = Cursors.Default
        Me.UseWaitCursor = False
        ToolStripStatusLabel1.Visible = False
        ToolStripProgressBar1.Visible = False

    End Sub


#End Region


End Class
