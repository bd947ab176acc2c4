' Builds a per-feature impact table by reading every Impact record for one land feature through
' DAO and writing one grid row per record. Each row holds the raw value, a per-metre value for
' indicator 135 only, a percentage normalised against a maximum or minimum, the feature area in
' hectares, and the stored scaled value. The maximum or minimum used depends on the indicator's
' type letter and on the module-level settings US_SHSI_Index_Calc_Type, US_IndiNormType and
' US_UseMgCoeff. The grid's columns must exist before rows are written, so they are added first
' and then the recordset is walked to its counted end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.Win32


Module modHTML

#Region "Impact tables"

    ''' <summary>
    ''' Adds the nine columns on every call, so the grid is expected to start without them; later
    ''' cells are addressed by these column names.
    ''' </summary>
    Public Sub LID_impact_report_data_table(ByVal EGrid As System.Windows.Forms.DataGridView, ByVal LID As Integer, ByVal lst As ListBox)

        EGrid.Columns.Add("IID", "IID")
        EGrid.Columns.Add("Cat01", "Cat01")
        EGrid.Columns.Add("Impact", "Impact category")
        EGrid.Columns.Add("Value", "Impact (per hectare)")
        EGrid.Columns.Add("Value2", "Impact (per m adjacent to crop)")
        EGrid.Columns.Add("Unit", "Unit")
        EGrid.Columns.Add("Normalised", "Normalised impact")
        EGrid.Columns.Add("Area", "Area (ha)")
        EGrid.Columns.Add("Scaled", "Scaled impact")

        Dim SQL1 As String
        Dim rs2 As DAO.Recordset
        Dim iType, i, j, Area, ELI, val_t, IID
        Dim max, min
        Dim uVal, per_metre_value, LUT
        Dim x

        Rem Open the recordset containing the data
        Dim db22 As DAO.Database
        Dim ws2 As DAO.DBEngine = New DAO.DBEngine
        db22 = ws2.OpenDatabase(current_fmdb)

        SQL1 = "SELECT * from [Impact] where [LID] = " & CStr(LID)
        rs2 = db22.OpenRecordset(SQL1)

        If (rs2.EOF = True) Then
            rs2.Close()
        Else

            ' DAO's RecordCount is only complete after MoveLast, so the cursor is moved to the end
            ' and back before j is taken as the loop limit.
            rs2.MoveLast()
            j = rs2.RecordCount
            rs2.MoveFirst()

            i = 0
            Dim rw, VRound
            Do

                i = i + 1
                per_metre_value = 0
                uVal = 0
                iType = rs2.Fields("IType").Value

                EGrid.Rows.Add()
                rw = EGrid.Rows.Count - 1

                IID = rs2.Fields("IID").Value
                If IsDBNull(rs2.Fields("Value").Value) = False Then
                    uVal = rs2.Fields("Value").Value
                Else
                    uVal = 0
                End If
                val_t = IID_Type_data_dictionary(IID)
                ' For type "S" indicators a stored -999 is treated as 0 before display and
                ' normalising.
                If val_t = "S" Then
                    If uVal = -999 Then
                        uVal = 0
                    End If
                End If

                ' LUT only feeds the per-feature max/min lookup used when US_IndiNormType is 1.
                If US_UseMgCoeff = 1 Then
                    LUT = 1
                Else
                    LUT = 0
                End If
                ' This is a check for the main HTML report - skip those that should not be selected
                x = get_indicator_details(IID, 11)
                If x = "N" Then
                    GoTo skipper
                End If

                ELI = 0
                ' The detail is divided by 10000 to give hectares for the Area column, e.g. 25000
                ' becomes 2.5.
                Area = get_land_details(LID, -4) / 10000
                Dim LF, Mta, LF_edge

                LF_edge = get_land_details(LID, -10)
                Mta = get_land_details(LID, -12)
                ' LF is the length that indicator 135's value is spread over to give its per-metre
                ' figure.
                LF = CDbl(LF_edge) + CDbl(Mta)

                min = 0
                max = 0

                If val_t = "S" Then

                    ' Calc types 1, 2 and 3 all take the largest value of this indicator across
                    ' features; any other type fixes the ceiling at 100.
                    If US_SHSI_Index_Calc_Type = 1 Then
                        max = get_max_value_for_impact_across_all_features(IID)
                    ElseIf US_SHSI_Index_Calc_Type = 2 Then
                        max = get_max_value_for_impact_across_all_features(IID)
                    ElseIf US_SHSI_Index_Calc_Type = 3 Then
                        max = get_max_value_for_impact_across_all_features(IID)
                    Else
                        max = 100
                    End If

                ElseIf val_t = "P" Then

                    ' Type "P" indicators keep max at 0 and only get a minimum.
                    min = get_min_value_for_impact_across_all_features(IID)

                Else


                    If US_IndiNormType = 1 Then
                        min = get_impact_maxmin_for_feature_impact(ELI, IID, 1, US_WorstBestCase, TeltaFen_SE_Baseline, LUT)
                        max = get_impact_maxmin_for_feature_impact(ELI, IID, 2, US_WorstBestCase, TeltaFen_SE_Baseline, LUT)

                        If IID = 135 Then
                            ' Only for indicator 135 the maximum is divided by 20000 and the value
                            ' is spread over LF, e.g. uVal 50 with LF 200 gives 0.25 per metre.
                            max = max / 20000
                            If LF <> 0 Then
                                per_metre_value = uVal / LF
                            Else
                                per_metre_value = 0
                            End If
                        End If
                    Else
                        max = get_max_value_for_impact_across_all_features(IID)
                        min = get_min_value_for_impact_across_all_features(IID)
                    End If
                End If

                ' The lookups can yield Nothing or DBNull; forcing 0 lets the max = 0 test below
                ' stop a division.
                If IsNothing(max) = True Then
                    max = 0
                End If
                If IsDBNull(max) = True Then
                    max = 0
                End If
                EGrid.Rows(rw).Cells("IID").Value = IID
                EGrid.Rows(rw).Cells("Cat01").Value = get_indicator_details(IID, 7)
                EGrid.Rows(rw).Cells("Impact").Value = get_indicator_details(IID, 1)
                ' Very small values keep five decimals so they do not round to zero.
                If uVal < 0.0001 Then
                    EGrid.Rows(rw).Cells("Value").Value = Math.Round(uVal, 5)
                Else
                    EGrid.Rows(rw).Cells("Value").Value = Math.Round(uVal, 4)
                End If

                If IID = 135 Then
                    If LF <> 0 Then
                        EGrid.Rows(rw).Cells("Value2").Value = System.Math.Round(per_metre_value, 4)
                    Else
                        EGrid.Rows(rw).Cells("Value2").Value = 0
                    End If
                Else
                    EGrid.Rows(rw).Cells("Value2").Value = "NA"
                End If

                EGrid.Rows(rw).Cells("Unit").Value = get_indicator_details(IID, 6)

                ' Negative values are scaled against the minimum's size and keep their sign, e.g.
                ' uVal -5 with min -20 gives -25.
                If uVal < 0 Then
                    EGrid.Rows(rw).Cells("Normalised").Value = System.Math.Round(0 - (Math.Abs(uVal) / Math.Abs(min) * 100), 2)
                Else
                    ' Positive values are a percentage of max, e.g. uVal 30 with max 120 gives 25;
                    ' indicator 135 uses its per-metre value instead.
                    If max = 0 Then
                        EGrid.Rows(rw).Cells("Normalised").Value = 0
                    Else
                        If IID = 135 Then
                            EGrid.Rows(rw).Cells("Normalised").Value = System.Math.Round((per_metre_value) / max * 100, 2)
                        Else
                            EGrid.Rows(rw).Cells("Normalised").Value = System.Math.Round(uVal / max * 100, 2)
                        End If
                    End If
                End If

                EGrid.Rows(rw).Cells("Area").Value = Area

                ' The rounding precision for the scaled value is decided by the raw value, not by
                ' the scaled value itself.
                If Math.Abs(uVal) < 0.0001 Then
                    VRound = 4
                Else
                    VRound = 2
                End If

                If Not IsDBNull(rs2.Fields("Scaled").Value) = True Then
                    EGrid.Rows(rw).Cells("Scaled").Value = Math.Round(rs2.Fields("Scaled").Value, VRound)
                Else
                    EGrid.Rows(rw).Cells("Scaled").Value = 0
                End If


' Skipped records jump here too, so i still counts them; exiting when i equals j stops before
' MoveNext runs past the last record.
skipper:        If i = j Then Exit Do
                rs2.MoveNext()
            Loop

            rs2.Close()
        End If

        ' The recordset reference is dropped on both branches, and the database opened above is
        ' closed after it.
        rs2 = Nothing

        'Close DB connection
        db22.Close()
        db22 = Nothing

    End Sub


#End Region

End Module
