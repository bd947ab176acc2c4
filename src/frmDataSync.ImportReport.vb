Imports System.IO
Imports MapWinGIS

Partial Public Class frmDataSync
    Inherits System.Windows.Forms.Form

#Region "Functions"
    'Create import report
    Public Sub import_report(ByVal wb As WebBrowser, ByVal LH As Integer)
        'Start with validity check
        ImportValidityCheck = True

        'If the report thinks the data has been imported then there is a land name in one of the cell in the MapDataImportGrid in its first column
        Dim SchemaHasFeature, ImportedMapInGrid As Object
        Dim GridRow, FeatureCount As Object
        Dim HasUnknownFeature, GroupIndex As Object
        Dim FIDValue, HasMergeAction, HasDeleteAction As Object
        Dim GroupID As Object
        Dim Message As Object

        'define shapefile
        Dim shpfile As Shapefile

        'Set the shapefile (to prevent repetition later on in the procedure)
        shpfile = AxMap2.Shapefile(current_layer)

        ' Checked once, before the report file is opened. The result decides the first critical
        ' row.
        Dim multipart_polygons = does_shapefile_contain_multipart_polygones(shpfile)

        'create html file for report display
        Dim report_path As String
        ' The report always uses the same file name under LAD_path, and the StreamWriter
        ' overwrites it, so each call replaces the previous report.
        report_path = LAD_path & "\" & "shapefile_import_report" & ".htm"

        'Create the .htm file and write the headings and format
        'Need to redefine the html file for the new report
        Using objWriter As New System.IO.StreamWriter(report_path)

            'Create the start of the htm file
            General_header(objWriter, "report")

            objWriter.WriteLine("<div id=" & Chr(34) & "maincontent" & Chr(34) & " style=" & Chr(34) & "top: 0px; background: #FFFFFF; margin-left: 2%; margin-right: 2%; width: 94%;" & Chr(34) & ">")
            objWriter.WriteLine("<h1>Shapefile import: Settings and status</h1>")

            'Is the data imported?
            ImportedMapInGrid = False
            'Find out if there is a land name in the MapDataImportGrid
            If MapDataImportGrid.Columns.Contains("Land name") Then
                ' Row 0 is read before the count is compared, so this loop relies on
                ' MapDataImportGrid holding at least one row. Starting at -1 and adding 1 first
                ' lets the exit test sit at the bottom and stop on the last index.
                GridRow = -1
                Do
                    GridRow = GridRow + 1
                    If Not IsNothing(MapDataImportGrid.Rows(GridRow).Cells("Land name").Value) Then
                        ' A cell that is Nothing or an empty string does not count as imported.
                        ' The first non-empty land name is enough.
                        If MapDataImportGrid.Rows(GridRow).Cells("Land name").Value <> "" Then
                            ImportedMapInGrid = True
                            Exit Do
                        End If
                    End If

                    If GridRow = MapDataImportGrid.Rows.Count - 1 Then Exit Do
                Loop

            End If

            ' ImportValidityCheck is still True here because nothing before this point clears it.
            ' In this branch the save link is always written and none of the checks below are run.
            If ImportedMapInGrid = True Then

                'Just ask for the file to be saved
                objWriter.WriteLine("<p>Data has been imported. Please save the imported file or start a new import.</p>")
                'Show the save icon and link for the report display
                If ImportValidityCheck = True Then objWriter.WriteLine("<p><a href=" & Chr(34) & LH & ".sav" & Chr(34) & "><img title=" & Chr(34) & "Save the shapefile" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 48px; height: 48px" & Chr(34) & " src=" & Chr(34) & "graphics/action_save_48.png" & Chr(34) & "></a>")

            Else

                'The first part of the report is the action table ("1" is for no problem data is OK, "2" is for an error, "3" is for a warning)
                objWriter.WriteLine("<h2>Import actions and processes</h2>")

                objWriter.WriteLine("<table class=table1>")
                objWriter.WriteLine("<tbody>")
                objWriter.WriteLine("<thead>")
                objWriter.WriteLine("<tr>")
                objWriter.WriteLine("<th>Action</th>")
                objWriter.WriteLine("<th style=" & Chr(34) & "text-align: center;" & Chr(34) & ">Status</th>")
                objWriter.WriteLine("</tr>")
                objWriter.WriteLine("</thead>")

                'Does the shapefile contain multi-part polygons
                If multipart_polygons = True Then
                    ' This check is independent of the schema checks below, so several critical
                    ' rows can appear together.
                    ImportValidityCheck = False
                    Message = "The selected shapefile contain polygons that have mutiple parts. These will need to be separated before any other import processes can be undertaken. <a href=" & LH & "mps" & ">Click here to do this now.</a>"
                    objWriter.WriteLine("<tr>")
                    objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                    objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "Critical issue" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_no_32.png" & Chr(34) & "></td>")
                    objWriter.WriteLine("</tr>")
                End If

                'Does the import schema have any data? If not then the import schema has not been done
                If ImportSchemaGrid.Rows.Count = 0 Then
                    ImportValidityCheck = False
                    Message = "No import scheme has been created. Please create or load one."
                    objWriter.WriteLine("<tr>")
                    objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                    objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "Critical issue" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_no_32.png" & Chr(34) & "></td>")
                    objWriter.WriteLine("</tr>")
                Else

                    'Does the import schema have a landscape feature classification field chosen by the user?
                    SchemaHasFeature = False
                    GridRow = -1
                    Do
                        GridRow = GridRow + 1
                        ' Any single row with a FEAST feature value passes this check. This loop
                        ' is reached only when the grid has rows, so Rows(0) exists.
                        If Not IsNothing(ImportSchemaGrid.Rows(GridRow).Cells("FEAST feature").Value) Then
                            SchemaHasFeature = True
                            Exit Do
                        End If

                        If GridRow = ImportSchemaGrid.Rows.Count - 1 Then Exit Do
                    Loop

                    If SchemaHasFeature = False Then
                        ImportValidityCheck = False
                        'Show the check box and the cross and the comment here
                        objWriter.WriteLine("<tr>")
                        ' ToolStripComboBox7 must have a selected item, since both the error row
                        ' and the OK row print it.
                        Message = "Shapefile field to be used to interpret landscape features: " & ToolStripComboBox7.SelectedItem.ToString & ". The import schema is missing data to convert the shapefile landscape features to FEAST landcsape features. Please populate the import schema. <a href=" & LH & "sch" & ">Edit schema</a>."
                        objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                        objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "Critical issue" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_no_32.png" & Chr(34) & "></td>")
                        objWriter.WriteLine("</tr>")
                    Else
                        'Show the check box and no cross and no comment here
                        objWriter.WriteLine("<tr>")
                        Message = "Shapefile field to be used to interpret landscape features: " & ToolStripComboBox7.SelectedItem.ToString & "."
                        objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                        objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "OK" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_yes_32.png" & Chr(34) & "></td>")
                        objWriter.WriteLine("</tr>")
                    End If

                End If

                'Do the user settings mean that only selected polygons are being imported?
                If US_Shape_Import_Selected_Only = 1 Then

                    'How many shapes have been selected
                    If shpfile.NumSelected = 0 Then
                        ' With selected-only import on and nothing selected there is nothing to
                        ' import, so this blocks the start link.
                        ImportValidityCheck = False
                        'Stop the import here as the user had chosen to only import selected shapes even though non are selected ("2" is for stop, "1" is OK and "3" is warning so carry on)
                        objWriter.WriteLine("<tr>")
                        ' Setting links use a fixed number with ".set" rather than LH. Action
                        ' links join LH with "mps", "sch", ".sav" or ".imp".
                        Message = "Import selected polygons only: ON (<a href=" & Chr(34) & 37 & ".set" & Chr(34) & ">Change setting</a>). No polygons have been selected."
                        objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                        objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "Critical issue" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_no_32.png" & Chr(34) & "></td>")
                        objWriter.WriteLine("</tr>")

                    Else
                        'Show that polygons have been selected
                        objWriter.WriteLine("<tr>")
                        ' Example: with NumShapes 120 and NumSelected 20, the row reads "20
                        ' polygons have been selected. (100 will be deleted)".
                        Message = "Import selected polygons only: ON (<a href=" & Chr(34) & 37 & ".set" & Chr(34) & ">Change setting</a>)." & shpfile.NumSelected & " polygons have been selected. (" & shpfile.NumShapes - shpfile.NumSelected & " will be deleted)."
                        objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                        objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "OK" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_yes_32.png" & Chr(34) & "></td>")
                        objWriter.WriteLine("</tr>")

                    End If

                Else
                    'Show that all polygons will be imported
                    objWriter.WriteLine("<tr>")
                    Message = "Import selected polygons only: OFF (<a href=" & Chr(34) & 37 & ".set" & Chr(34) & ">Change setting</a>)."
                    objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                    objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "OK" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_yes_32.png" & Chr(34) & "></td>")
                    objWriter.WriteLine("</tr>")

                End If

                'Is there any other issue to bring to the attention of the user
                'Will any polygons be deleted or merged?
                HasDeleteAction = False
                HasMergeAction = False
                ' HasDeleteAction becomes True when any row's Action is Delete, and HasMergeAction
                ' when any row's Action is Merge. The scan has no early exit because both flags
                ' must see every row.
                If ImportSchemaGrid.Rows.Count > 0 Then

                    GridRow = -1
                    Do
                        GridRow = GridRow + 1
                        If ImportSchemaGrid.Rows(GridRow).Cells("Action").Value = "Delete" Then
                            HasDeleteAction = True
                        End If

                        If ImportSchemaGrid.Rows(GridRow).Cells("Action").Value = "Merge" Then
                            HasMergeAction = True
                        End If

                        If GridRow = ImportSchemaGrid.Rows.Count - 1 Then Exit Do
                    Loop

                End If
                ' Deletion and merging are shown with the OK icon. They are notes, not critical
                ' issues, and leave ImportValidityCheck alone.
                If HasDeleteAction = True Then
                    objWriter.WriteLine("<tr>")
                    Message = "The import schema indicates that some feature polygons will be deleted. <a href=" & LH & "sch" & ">Change schema</a>."
                    objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                    objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "OK" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_yes_32.png" & Chr(34) & "></td>")
                    objWriter.WriteLine("</tr>")
                End If

                If US_Delete_Encompassed = 1 Then
                    Message = "Delete encompassed polygons: ON (<a href=" & Chr(34) & 42 & ".set" & Chr(34) & ">Change setting</a>)."
                Else
                    Message = "Delete encompassed polygons: OFF (<a href=" & Chr(34) & 42 & ".set" & Chr(34) & ">Change setting</a>)."
                End If
                objWriter.WriteLine("<tr>")
                objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "OK" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_yes_32.png" & Chr(34) & "></td>")
                objWriter.WriteLine("</tr>")

                If HasMergeAction = True Then
                    objWriter.WriteLine("<tr>")
                    ' US_ConnDirectConTol is shown in metres as the distance within which polygons
                    ' of the same feature type are merged.
                    Message = "The import schema indicates that some feature polygons will be merged into a single polygon (those that are the same feature type and are within " & US_ConnDirectConTol & "m of each other). <a href=" & LH & "sch" & ">Change schema</a>."
                    objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                    objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "OK" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_yes_32.png" & Chr(34) & "></td>")
                    objWriter.WriteLine("</tr>")
                End If

                'Will small polygons be deleted?
                If US_Shape_Import_Delete_Small = 1 Then
                    ' Example: with US_Shape_Import_Delete_Small_Area 50 the link text reads
                    ' "<50m²". The area link and the on/off link carry different numbers, 39 and
                    ' 38, so each opens its own setting.
                    Message = "Delete small polygons (<a href=" & Chr(34) & 39 & ".set" & Chr(34) & "><" & US_Shape_Import_Delete_Small_Area & "m²</a>): ON (<a href=" & Chr(34) & 38 & ".set" & Chr(34) & ">Change setting</a>)."
                Else
                    Message = "Delete small polygons (<a href=" & Chr(34) & 39 & ".set" & Chr(34) & "><" & US_Shape_Import_Delete_Small_Area & "m²</a>): OFF (<a href=" & Chr(34) & 38 & ".set" & Chr(34) & ">Change setting</a>)."
                End If
                objWriter.WriteLine("<tr>")
                objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "OK" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_yes_32.png" & Chr(34) & "></td>")
                objWriter.WriteLine("</tr>")

                'Will selected data groups only be imported
                If US_Shape_Import_Grouping = 1 Then
                    'Is a data group selected
                    GroupIndex = ToolStripComboBox3.SelectedIndex
                    ' SelectedIndex is used directly as the item index, so a group entry must be
                    ' selected here, because an index of -1 gives no item. ItemData 0 means no
                    ' group, and features then go into a new group.
                    GroupID = CInt(CType(ToolStripComboBox3.Items(GroupIndex), clsItemData).ItemData)

                    If GroupID = 0 Then
                        Message = "No group is seleted, so features will be imported into a new group in the data file (<a href=" & Chr(34) & 40 & ".set" & Chr(34) & ">Change setting</a>)."
                    Else
                        Message = "Features will be imported into the group " & get_group_name(GroupID) & " in the data file (<a href=" & Chr(34) & 40 & ".set" & Chr(34) & ">Change setting</a>)."
                    End If
                Else
                    ' US_Shape_Import_Grouping 1 uses the chosen group and 2 groups by feature
                    ' type. Any other value falls through to a new group.
                    If US_Shape_Import_Grouping = 2 Then
                        Message = "Features will be imported into groups based on feature type in the data file (<a href=" & Chr(34) & 40 & ".set" & Chr(34) & ">Change setting</a>)."
                    Else
                        Message = "Features will be imported into a new group in the data file (<a href=" & Chr(34) & 40 & ".set" & Chr(34) & ">Change setting</a>)."
                    End If
                End If

                objWriter.WriteLine("<tr>")
                objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "OK" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_yes_32.png" & Chr(34) & "></td>")
                objWriter.WriteLine("</tr>")

                'Will fields be deleted?
                If US_Shape_Import_Delete_Fields_Not_Needed_for_FEAST = 1 Then
                    Message = "Delete data fields not needed for FEAST: ON (<a href=" & Chr(34) & 41 & ".set" & Chr(34) & ">Change setting</a>)."
                Else
                    Message = "Delete data fields not needed for FEAST: OFF (<a href=" & Chr(34) & 41 & ".set" & Chr(34) & ">Change setting</a>)."
                End If

                objWriter.WriteLine("<tr>")
                objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "OK" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/tickbox_yes_32.png" & Chr(34) & "></td>")
                objWriter.WriteLine("</tr>")

                objWriter.WriteLine("</tbody>")
                objWriter.WriteLine("</table>")

                'Show the start import icon if the import processes checks have been successfully complete (ImportValidityCheck is false if there are issues with invalid import schemes)
                If ImportValidityCheck = True Then objWriter.WriteLine("<p><a href=" & Chr(34) & LH & ".imp" & Chr(34) & "><img title=" & Chr(34) & "Start the import" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 48px; height: 48px" & Chr(34) & " src=" & Chr(34) & "graphics/action_import_start_48.png" & Chr(34) & "></a>")

                'Are the any other issues that the user needs to be made aware of
                'Do have a data file with landscape features defined?
                FeatureCount = get_number_of_features()
                HasUnknownFeature = False
                If ImportSchemaGrid.Rows.Count > 0 Then
                    GridRow = -1
                    Do
                        GridRow = GridRow + 1
                        'Check to see if there is a FID number in the grid
                        If Not IsNumeric(ImportSchemaGrid.Rows(GridRow).Cells("FID").Value) Then
                            ' This writes back into the grid. A non-numeric, empty FID cell is set
                            ' to Nothing so the IsNothing test below treats a blank cell the same
                            ' as an unset one. Building the report therefore changes
                            ' ImportSchemaGrid, and because the loop stops at the first unknown
                            ' row, rows after it are left as they were.
                            If ImportSchemaGrid.Rows(GridRow).Cells("FID").Value = "" Then ImportSchemaGrid.Rows(GridRow).Cells("FID").Value = Nothing
                        End If
                        'Does the import schema show that the shapefile landscape feature is to be imported as an unknown landscape feature
                        FIDValue = ImportSchemaGrid.Rows(GridRow).Cells("FID").Value
                        ' A row with no FID is imported as the 'Unknown' feature type unless its
                        ' Action is Delete. One such row is enough for the warning, so the scan
                        ' stops there.
                        If IsNothing(FIDValue) Then
                            If ImportSchemaGrid.Rows(GridRow).Cells("Action").Value <> "Delete" Then
                                HasUnknownFeature = True
                                Exit Do
                            End If
                        End If
                        If GridRow = ImportSchemaGrid.Rows.Count - 1 Then Exit Do
                    Loop
                End If

                ' The warnings table is written only when the data file already has features or an
                ' unknown feature type was found. It comes after the start-import link and does
                ' not affect ImportValidityCheck.
                If FeatureCount <> 0 Or HasUnknownFeature = True Then
                    'Add the start of the warning report table
                    objWriter.WriteLine("<h2>Warnings and notes</h2>")

                    objWriter.WriteLine("<table class=table1>")
                    objWriter.WriteLine("<tbody>")
                    objWriter.WriteLine("<thead>")
                    objWriter.WriteLine("<tr>")
                    objWriter.WriteLine("<th style=" & Chr(34) & "text-align: center;" & Chr(34) & ">Alert</th>")
                    objWriter.WriteLine("<th>Description</th>")
                    objWriter.WriteLine("</tr>")
                    objWriter.WriteLine("</thead>")

                    ' FeatureCount holds the count from get_number_of_features. Any
                    ' non-zero count means the imported features will be added to existing ones.
                    If FeatureCount <> 0 Then
                        Message = "The current data file already has landscape features defined. Importing the data will add to these. If you only want the imported features in your data file please do one of the following: (1) delete the existing features within the current data file; (2) add a new empty data file to the project (and set it to the current data file within the project explorer); or (3) create a new project."
                        objWriter.WriteLine("<tr>")
                        objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "Alert" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/alert_warning_48.png" & Chr(34) & "></td>")
                        objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                        objWriter.WriteLine("</tr>")
                    End If

                    If HasUnknownFeature = True Then
                        Message = "Using the current import schema, some polygons will be imported with an 'Unknown' feature type. If you do not want unknown feature types to be imported, please change the schema so that they are either deleted or allocated to a known FEAST feature type - <a href=" & LH & "sch" & ">Change schema</a>."
                        objWriter.WriteLine("<tr>")
                        objWriter.WriteLine("<td class=s1 style=" & Chr(34) & "text-align: center;" & Chr(34) & "><img title=" & Chr(34) & "Alert" & Chr(34) & " style=" & Chr(34) & "border: 0px; width: 32px; height: 32px" & Chr(34) & " src=" & Chr(34) & "graphics/alert_warning_48.png" & Chr(34) & "></td>")
                        objWriter.WriteLine("<td class=s1>" & Message & "</td>")
                        objWriter.WriteLine("</tr>")
                    End If

                    objWriter.WriteLine("</tbody>")
                    objWriter.WriteLine("</table>")
                End If

            End If
            objWriter.WriteLine("</div>")
            ' Runs for both branches. The Using block ends right after, so the file is flushed and
            ' closed before the browser navigates to it.
            Endrep(objWriter)
        End Using

        'Display the report
        wb.Navigate(report_path)
    End Sub

#End Region

End Class
