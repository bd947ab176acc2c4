' Admin hub form that fills its toolstrip combo boxes and indicator grid on load, and opens the
' other admin forms modally from toolbar buttons. Its main routine, indicator_parameters, rebuilds
' table A02 from scratch. It deletes every row, then walks each active indicator against each
' feature against each parameter row of DGV_Single. It adds an A02 row wherever table I05 or I07
' holds a matching record, taking the Mgt Coeff from the factor type that get_impact_factor_type
' reads from I04. When I01 links the indicator to the feature, it also appends fixed negative PIDs
' for certain indicator ids.
Imports System.Drawing.Color
Imports MapWinGIS
Imports System.Math
Imports Ionic.Zip

Partial Public Class frmAdminCentral
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controls are declared WithEvents so that the Handles clauses in this partial class can bind
    ''' to their events.
    ''' </summary>
    Friend WithEvents ToolStripButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents PClassesGrid As System.Windows.Forms.DataGridView
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripContainer4 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ListBox3 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton18 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip7 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton19 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripContainer5 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStrip9 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripTextBox4 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripButton20 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button

    ''' <summary>
    ''' Fills the feature and indicator-category combo boxes and sets up the indicator grid, with
    ''' skipflag set to 1 before the calls and to 2 after them.
    ''' </summary>
    Private Sub frmAdminCentral_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load


        skipflag = 1

        'Call feature list
        Call feature_list_toolstrip_combobox(Me.ToolStripComboBox1, True, False)

        ' ToolStripComboBox2 and ToolStripComboBox3 get the same indicator-category list, and the
        ' feature list goes into both ToolStripComboBox1 and ToolStripComboBox4 with the same
        ' True, False arguments.
        Call IID_Cat01_toolstripcombo(Me.ToolStripComboBox2)
        Call setup_indicator_grid(IndGrid, 1)


        Call IID_Cat01_toolstripcombo(Me.ToolStripComboBox3)

        Call feature_list_toolstrip_combobox(Me.ToolStripComboBox4, True, False)


        ' skipflag becomes 2 only after every control has been filled, so code that reads it sees
        ' 1 for the whole setup phase.
        skipflag = 2


    End Sub

    ''' <summary>
    ''' Regenerates the A02 indicator-parameter table: clears it, then inserts one row per matching
    ''' I05 or I07 record plus fixed extra PIDs for some indicators, showing progress per indicator
    ''' in the status strip.
    ''' </summary>
    Private Sub indicator_parameters()

        ' The PID loop below reads DGV_Single.Rows(0) before it checks the row count, so this grid
        ' must end up with at least one row.
        Call initialise_dgv_input_single(Me.DGV_Single, True, False)

        Dim FeatureCodesSQL As String
        Dim IndicatorCodesSQL As String
        Dim Frec As DAO.Recordset
        Dim frecIND As DAO.Recordset
        Dim frecI05 As DAO.Recordset

        FeatureCodesSQL = "SELECT * from [F01 Features]"
        IndicatorCodesSQL = "SELECT * from [A01 Indicator List] where [Active] = 'Y'"

        Dim FID As Object
        Dim FTYPE As Object
        Dim IID As Object
        Dim PID As Object
        Dim SQL As String

        Dim dbengine As DAO.DBEngine


        dbengine = New DAO.DBEngine
        Dim cn As DAO.Database
        ' efadb holds the database path; the two False arguments open it non-exclusively and
        ' writable, which the deletes and inserts on A02 need.
        cn = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")


        Dim paramsql As String
        Dim paramrs As DAO.Recordset
        paramsql = "SELECT * from [A02 Indicator-Parameters]"
        paramrs = cn.OpenRecordset(paramsql)

        ' Deletes every existing A02 row. MoveLast is called first so RecordCount covers the whole
        ' table, and the counter stops the loop on the last row so MoveNext is never called past
        ' the end. For 3 rows the sequence is delete, move, delete, move, delete, then exit with
        ' ind = 3.
        If paramrs.EOF = False Then
            paramrs.MoveLast()
            Dim lastrec = paramrs.RecordCount
            paramrs.MoveFirst()

            Dim ind
            ind = 0
            Do
                ind = ind + 1

                paramrs.Delete()

                If ind = lastrec Then Exit Do
                paramrs.MoveNext()

            Loop

        End If


        ' MoveLast runs with no EOF check, so both F01 and the active rows of A01 must be
        ' non-empty for the counts below to be read.
        Frec = cn.OpenRecordset(FeatureCodesSQL)
        Frec.MoveLast()
        Dim lastFrecrec = Frec.RecordCount
        frecIND = cn.OpenRecordset(IndicatorCodesSQL)
        frecIND.MoveLast()
        Dim lastFrecIndrec = frecIND.RecordCount
        frecIND.MoveFirst()


        ToolStripStatusLabel1.Text = "Generating indicator parameters..."
        ' The bar maximum is the number of active indicators, and the value advances by one per
        ' indicator, so it reaches the maximum on the last one.
        ToolStripProgressBar1.Maximum = lastFrecIndrec
        ToolStripStatusLabel1.Visible = True
        ToolStripProgressBar1.Visible = True

        Dim indcount As Object
        indcount = 0
        ' Outer loop over active indicators. Like the inner loops, it counts records and exits
        ' when the counter equals the record count rather than testing EOF.
        Do

            indcount = indcount + 1
            ToolStripProgressBar1.Value = indcount

            IID = frecIND.Fields("IID").Value
            FTYPE = frecIND.Fields("Type").Value

            ' Feature recordset is rewound for each indicator, so every feature is paired with
            ' every active indicator.
            Frec.MoveFirst()

            Dim countFeaNo As Object
            countFeaNo = 0
            Do
                countFeaNo = countFeaNo + 1
                FID = Frec.Fields("FID").Value

                Dim countPID
                ' Starts at -1 so the first increment gives grid row index 0.
                countPID = -1
                Do
                    countPID = countPID + 1

                    PID = DGV_Single.Rows(countPID).Cells("PID").Value

                    'Check if factor type is 1 in I05

                    SQL = "SELECT * from [I05 Impact Feature-Lookup-Factor-Parameters] where [IID] = " & IID & " and [FID] = " & FID & " and [PID] = " & PID
                    ' The ids are joined into the SQL text unquoted, so they are compared as
                    ' numeric values.
                    frecI05 = cn.OpenRecordset(SQL)

                    ' A match in I05 adds one A02 row for this IID, FID and PID. Its Mgt Coeff
                    ' comes from the factor type of the first matching record's Factor ID: factor
                    ' type 1 gives 0, and any other value gives 1.
                    If frecI05.EOF = False Then

                        paramrs.AddNew()
                        paramrs.Fields("IID").Value = IID
                        paramrs.Fields("FID").Value = FID
                        paramrs.Fields("PID").Value = PID

                        Dim factor_type As Object
                        ' Each call opens and closes its own database connection, once per matched
                        ' record.
                        factor_type = get_impact_factor_type(FID, IID, frecI05.Fields("Factor ID").Value)

                        If factor_type = 1 Then
                            paramrs.Fields("Mgt Coeff").Value = 0
                        Else
                            paramrs.Fields("Mgt Coeff").Value = 1
                        End If

                        paramrs.Update()
                    End If
                    frecI05.Close()

                    'Or in I07
                    SQL = "SELECT * from [I07 Impact Feature-RF-Factor-Parameter-Weights] where [IID] = " & IID & " and [FID] = " & FID & " and [PID] = " & PID
                    ' The same test is repeated against I07 and appends to A02 independently. A
                    ' triple found in both I05 and I07 therefore gets two A02 rows.
                    frecI05 = cn.OpenRecordset(SQL)

                    If frecI05.EOF = False Then

                        paramrs.AddNew()
                        paramrs.Fields("IID").Value = IID
                        paramrs.Fields("FID").Value = FID
                        paramrs.Fields("PID").Value = PID

                        Dim factor_type As Object
                        factor_type = get_impact_factor_type(FID, IID, frecI05.Fields("Factor ID").Value)

                        If factor_type = 1 Then
                            paramrs.Fields("Mgt Coeff").Value = 0
                        Else
                            paramrs.Fields("Mgt Coeff").Value = 1
                        End If

                        paramrs.Update()
                    End If
                    frecI05.Close()




                    ' Leaves the parameter loop after the grid row whose index is Rows.Count - 1.
                    If countPID = DGV_Single.Rows.Count - 1 Then Exit Do
                Loop

                'Identical to manual impacts - to see if is a indicator-feature equation

                Dim I1Exists As Boolean
                I1Exists = False
                ' An I01 row for this indicator and feature triggers the fixed PID rows below,
                ' which are added whether or not any grid PID matched.
                SQL = "SELECT * from [I01 Feature-Impact] where [IID] = " & IID & " and [FID] = " & FID
                frecI05 = cn.OpenRecordset(SQL)
                If frecI05.EOF = False Then
                    I1Exists = True
                End If
                frecI05.Close()

                If I1Exists = True Then
                    ' Fixed negative PIDs per indicator id. 136 adds -14, -15 and -16. 135, 132
                    ' and 133 each add -10 to -13. 129, 134 and any other id add nothing. These
                    ' rows leave Mgt Coeff unset.
                    Select Case IID
                        Case 136
                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -14
                            paramrs.Update()

                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -15
                            paramrs.Update()

                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -16
                            paramrs.Update()


                        Case 135
                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -10
                            paramrs.Update()

                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -11
                            paramrs.Update()

                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -12
                            paramrs.Update()

                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -13
                            paramrs.Update()


                        Case 132
                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -10
                            paramrs.Update()

                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -11
                            paramrs.Update()

                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -12
                            paramrs.Update()

                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -13
                            paramrs.Update()

                        Case 133
                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -10
                            paramrs.Update()

                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -11
                            paramrs.Update()

                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -12
                            paramrs.Update()

                            paramrs.AddNew()
                            paramrs.Fields("IID").Value = IID
                            paramrs.Fields("FID").Value = FID
                            paramrs.Fields("PID").Value = -13
                            paramrs.Update()

                        Case 129

                        Case 134

                    End Select
                End If


                ' Ends the feature loop on the last counted feature, so MoveNext is never called
                ' past it.
                If countFeaNo = lastFrecrec Then Exit Do
                Frec.MoveNext()
            Loop

            If indcount = lastFrecIndrec Then Exit Do
            frecIND.MoveNext()
        Loop

        ' Recordsets are closed before the database that owns them.
        frecIND.Close()
        Frec.Close()

        paramrs.Close()

        paramrs = Nothing
        frecIND = Nothing
        Frec = Nothing

        frecI05 = Nothing

        cn.Close()
        cn = Nothing

        ' Status label and progress bar are only shown while the regeneration runs.
        ToolStripStatusLabel1.Visible = False
        ToolStripProgressBar1.Visible = False

    End Sub

    ''' <summary>
    ''' Returns the Factor type field of the first I04 row matching the feature, indicator and
    ''' factor ids, using a connection opened and closed within the call. It reads the field without
    ''' an EOF check, so a matching I04 row must exist.
    ''' </summary>
    Private Function get_impact_factor_type(ByVal FID As Object, ByVal IID As Object, ByVal FactorID As Object)

        Dim SQL As String

        ' Default return value, replaced by the field value read below.
        get_impact_factor_type = Nothing

        Dim dbengine As DAO.DBEngine
        dbengine = New DAO.DBEngine
        Dim cn As DAO.Database
        cn = dbengine.OpenDatabase(efadb, False, False, "MS Access;PWD=YOUR_PASSWORD")

        SQL = "SELECT * from [I04 Impact Equation Factors Allocated] where [FID] = " & FID & " and [IID] = " & IID & " and [Factor ID] = " & FactorID


        Dim rs As DAO.Recordset
        rs = cn.OpenRecordset(SQL)

        get_impact_factor_type = rs.Fields("Factor type").Value

        rs.Close()
        rs = Nothing
        cn.Close()
        cn = Nothing
    End Function

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click

    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click

    End Sub

    ''' <summary>
    ''' Opens the parameters form modally while this form stays visible behind it.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        Dim par As New frmAdminParameters
        par.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the features admin form at this form's position and hides this form until ShowDialog
    ''' returns, so only one of the two is on screen at a time.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        Dim fea As New frmAdminFeatures
        fea.Location = Me.Location
        Me.Hide()
        fea.ShowDialog()
        Me.Show()
    End Sub


    ''' <summary>
    ''' Same hide, show modally and reshow sequence, used for the frmAdminFW form.
    ''' </summary>
    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        Dim fc As New frmAdminFW
        fc.Location = Me.Location
        Me.Hide()
        fc.ShowDialog()
        Me.Show()
    End Sub
End Class
