Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports MapWinGIS
Imports AxMapWinGIS
Imports System.ComponentModel

Partial Public Class frmGIS
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Finds the zones where all habitats linked to the focal species lie within range of one
	''' another. IID_All True uses every linked habitat. Otherwise IID is the selected linked
	''' habitat, which is left out so zones can be found for creating it. AddRemainder True keeps
	''' zones covered by only some habitats, each with its count.
	''' </summary>
	Private Sub Identify_Habitat_Complementation_Map_Zones_ALT1(ByVal IID As Object, ByVal IID_All As Object, ByVal AddRemainder As Object) 'Identify features that fall within the max or shortest range of all other habitats that are added to the map

		'Find out whether the range is being buffered from the minimum or maximum extent
		Dim use_min_dist As Object = False
		Dim has_min_max_range As Object = does_species_have_multiple_ranges(IID)
		If has_min_max_range = True Then
			' Setting 3 asks the user, 1 always uses the maximum range, and any other value uses
			' the minimum range.
			If US_Opt_Zone_ID_Distance = 3 Then
				Dim msgbox_result As MsgBoxResult = MsgBox("Do you want to use the minimum range distance for this species?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Habitat complimentation")
				If msgbox_result = MsgBoxResult.Cancel Then
					Exit Sub
				ElseIf msgbox_result = MsgBoxResult.Yes Then
					use_min_dist = True
				Else
					use_min_dist = False
				End If
			ElseIf US_Opt_Zone_ID_Distance = 1 Then
				use_min_dist = False
			Else
				use_min_dist = True
			End If
		End If

		Dim barrier_stop_dist As Object = get_barrier_IID(IID) 'Check whether there are barriers for the selected IID
		If barrier_stop_dist > 0 Then
			' Setting 1 asks the user and 3 ignores barriers; any other value keeps the barrier
			' distance.
			If US_Opt_Zone_ID_Barriers = 1 Then 'Ask the user whether to include barriers, otherwise exclude them
				Dim msgbox_result As MsgBoxResult = MsgBox("Do you want to account for barriers for this species?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "Habitat complimentation")
				If msgbox_result = MsgBoxResult.Cancel Then Exit Sub
				If msgbox_result = MsgBoxResult.No Then barrier_stop_dist = 0
			ElseIf US_Opt_Zone_ID_Barriers = 3 Then
				barrier_stop_dist = 0
			End If
		End If

		If IID = 0 Then Exit Sub 'Exit if no species selected
		Dim report_text As Object = ""
		Dim i As Object = Nothing
		If Not IsNumeric(IID) Then Exit Sub
		' Every Exit Sub comes before this line, so the wait cursor set here is always reset at
		' the end.
		Cursor.Current = Cursors.WaitCursor : Me.UseWaitCursor = True
		Dim hab_layer_name As Object = get_indicator_details(IID, 1) 'Get the name of the habitat layer that is to be likely identify locations for
		Dim linked_IID As Object
		' Zero matches no linked IID, so the filter on the Linked IID field below admits every
		' linked habitat when IID_All is True.
		If IID_All = True Then linked_IID = 0 Else linked_IID = IID
		Dim range_dist As Object = 0
		Dim optimal_zone_layer_index As Object = -1
		Dim merged_LH_layer_index As Object = -1
		Dim LHmergedIndex As Object = -1
		KeyGrid.Rows.Clear()
		KeyGrid.Columns.Clear()
		TargetGrid.Columns.Clear()
		TargetGrid.Rows.Clear()
		TargetGrid.Columns.Add("IID", "IID")
		TargetGrid.Columns.Add("Name", "Name")
		TargetGrid.Columns.Add("Buffer LH", "Buffer LH")
		TargetGrid.Columns.Add("Merged LH", "Merged LH")
		TargetGrid.Columns.Add("InterDone", "InterDone")

		Dim orig_lyr_name As String = AxMap1.Shapefile(current_layer).Filename
		Dim buffer_LH As Object = Nothing : Dim f As String
		Dim dbs As DAO.DBEngine = New DAO.DBEngine
		Dim db As DAO.Database = dbs.OpenDatabase(efadb, False, False, "MS Access;PWD=DB_PASSWORD_PLACEHOLDER")
		Dim rs As DAO.Recordset
		If IID_All = False Then
			f = "SELECT * from [S03 Spatial Metrics IID Links] where [Linked IID] = " & linked_IID
			rs = db.OpenRecordset(f, , , )
			' From here on IID is the focal species that the selected habitat links to, taken from
			' the first matching row, while linked_IID keeps the selected habitat.
			IID = rs.Fields("IID").Value : rs.Close()
		End If

		'If there is one range then find out whether to buffer by min or max range
		If use_min_dist = True Then range_dist = get_shortest_range_for_IID(IID, False)

		Dim hab_count As Object = 0
		Dim total_hab_count As Object = 0
		Dim str_sql As String = "SELECT * from [S03 Spatial Metrics IID Links] where [IID] = " & IID & " and [Setting] = 'E'"
		rs = db.OpenRecordset(str_sql, , , )
		Dim record_count As Object
		If Not rs.EOF Then
			' MoveLast is needed before RecordCount gives the full count of a DAO recordset. This
			' total includes any habitat skipped below.
			rs.MoveLast() : record_count = rs.RecordCount : total_hab_count = record_count : rs.MoveFirst()

			' The upper bound is never reached; the loop ends once record_number equals the record count,
			' before MoveNext could pass the last record.
			For jj = 0 To 2000000000
				Dim record_number As Object = jj + 1
				AxMap1.Shapefile(modGISCore.current_layer).SelectNone()

				'Get the record and determine the distance to use
				Dim selected_count As Object = 0
				' The selected habitat is skipped, so only the other essential habitats are
				' buffered.
				If rs.Fields("Linked IID").Value <> linked_IID Then
					hab_count = hab_count + 1 ' Count the number of habitats found linked to the focal habitat
					Dim dbf_name As Object = get_DBF_name(rs.Fields("Linked IID").Value)
					Dim field_index As Object = get_field_index_from_name(AxMap1.Shapefile(modGISCore.current_layer), dbf_name)
					Dim shape_index As Object = -1
					For ii = 0 To 2000000000
						shape_index = shape_index + 1
						Dim cell_val As Object = AxMap1.Shapefile(modGISCore.current_layer).CellValue(field_index, shape_index)

						'If the cell has a value then count and select the shape
						If cell_val >= 0.5 Then selected_count = selected_count + 1 : AxMap1.Shapefile(modGISCore.current_layer).ShapeSelected(shape_index) = True
						If shape_index = AxMap1.Shapefile(modGISCore.current_layer).NumShapes - 1 Then Exit For
					Next ii
				End If

				' Only habitats with at least one shape on the map get a grid row and a buffer.
				If selected_count > 0 Then
					Dim hab_name As Object = get_indicator_details(rs.Fields("Linked IID").Value, 1)
					TargetGrid.Rows.Add() : Dim row As Object = TargetGrid.Rows.Count - 1
					TargetGrid.Rows(row).Cells("IID").Value = rs.Fields("Linked IID").Value 'Write IID to TargetGrid
					TargetGrid.Rows(row).Cells("Name").Value = hab_name

					' With the minimum range chosen, the shortest range found earlier is used for
					' every habitat. Otherwise a zero or null direct distance falls back to the
					' species' spatial metric setting.
					If use_min_dist = False Then
						If Not IsDBNull(rs.Fields("Direct distance").Value) Then
							If rs.Fields("Direct distance").Value <> 0 Then 'Set the distance value for the focal habitat if available
								range_dist = rs.Fields("Direct distance").Value
							Else
								range_dist = get_spatial_metric_setting(IID, 1) 'Set the distance value for the focal habitat
							End If
						Else
							range_dist = get_spatial_metric_setting(IID, 1) 'Set the distance value for the focal habitat
						End If
					End If

					' The layer name carries the distance, e.g. "Woodland +500m" for a 500 m
					' buffer.
					buffer_LH = Buffer_hub_shapes_one_by_one(True, False, CDbl(range_dist), hab_name & " +" & CDbl(range_dist) & "m", False, 3035, barrier_stop_dist)
					TargetGrid.Rows(row).Cells("Buffer LH").Value = buffer_LH
					AxMap1.Shapefile(modGISCore.current_layer).SelectNone()
				End If

				If record_number = record_count Then Exit For
				rs.MoveNext()
			Next jj
		End If

		rs.Close() : rs = Nothing
		db.Close() : db = Nothing
		Dim buffered_count As Object = TargetGrid.Rows.Count
		Dim missing_count As Object = MissingEssentialHabitatsList.Items.Count
		' From here on this is the number of habitats actually buffered, not the number of linked
		' rows.
		hab_count = buffered_count
		Dim display_map As Object = False

		'Not enough data so return
		If TargetGrid.Rows.Count = 0 Then
			report_text = "There are no other features on the map that have habitats suitable for this species, so it is not possible to identify optimal zones for " & Replace(hab_layer_name, ": Spatial HSI", "")

		ElseIf TargetGrid.Rows.Count > 0 Then
			i = -1
			' This Do loop needs at least one row, which the ElseIf guarantees.
			Do
				i = i + 1
				buffer_LH = TargetGrid.Rows(i).Cells("Buffer LH").Value
				LHmergedIndex = dissolve_shapes_memory_layer(buffer_LH, False, AxMap1)
				TargetGrid.Rows(i).Cells("Merged LH").Value = LHmergedIndex
				AxMap1.LayerName(LHmergedIndex) = TargetGrid.Rows(i).Cells("Name").Value & ": BM"
				If i = TargetGrid.Rows.Count - 1 Then Exit Do
			Loop
		End If


		'Only one buffer so no intersections are possible
		If TargetGrid.Rows.Count = 1 Then
			display_map = True
			' A total of 1 means the focal species needs just this one other habitat, so its zone
			' is the optimal zone.
			If total_hab_count = 1 Then report_text = "There is only one other habitat on the map, so there are no intersections with other habitat zones. The zone for this habitat is highlighted red. As only two habitats are needed, this is the optimal zone for " & Replace(hab_layer_name, ": Spatial HSI", "") Else report_text = "There is only one other habitat on the map, so there are no intersections with other habitat zones. The zone for this habitat is highlighted red. As more than two habitats are needed, it is not possible to determine if this is the optimal zone for " & Replace(hab_layer_name, ": Spatial HSI", "")
			optimal_zone_layer_index = LHmergedIndex

			'Intersection
		ElseIf TargetGrid.Rows.Count >= 2 Then

			' inter1_LH and inter2_LH are used in turns. Each step intersects the next habitat's merged zone
			' with the previous result and writes into the other layer.
			Dim inter1_LH As Object
			Dim ShapefileClass_new1 As New MapWinGIS.Shapefile
			ShapefileClass_new1.CreateNewWithShapeID("", MapWinGIS.ShpfileType.SHP_POLYGON)
			AxMap1.AddLayer(ShapefileClass_new1, True)
			i = AxMap1.NumLayers - 1
			inter1_LH = AxMap1.LayerHandle(i)
			AxMap1.LayerName(inter1_LH) = "Intersection1"
			Call Add_Memory_Layer_Field(AxMap1, inter1_LH)

			Dim ShapefileClass_new2 As New MapWinGIS.Shapefile
			ShapefileClass_new2.CreateNewWithShapeID("", MapWinGIS.ShpfileType.SHP_POLYGON)
			AxMap1.AddLayer(ShapefileClass_new2, True)
			i = AxMap1.NumLayers - 1
			Dim inter2_LH = AxMap1.LayerHandle(i)
			AxMap1.LayerName(inter2_LH) = "Intersection2"
			Call Add_Memory_Layer_Field(AxMap1, inter2_LH)

			Dim dissolved_LH As Object = -1
			Dim TargIID1 As Object = TargetGrid.Rows(0).Cells("IID").Value
			Dim LHmerged1 As Object = TargetGrid.Rows(0).Cells("Merged LH").Value

			Dim MergedLayer1 As MapWinGIS.Shapefile = AxMap1.Shapefile(LHmerged1)
			Dim CoverHabsFldIndex As Object = get_field_index_from_name(MergedLayer1, "Hab count")
			MergedLayer1.StartEditingTable(Nothing)
			' Sets the habitat count of the first zone to zero before it seeds the running result.
			MergedLayer1.EditCellValue(CoverHabsFldIndex, MergedLayer1.NumShapes - 1, 0)
			MergedLayer1.StartEditingTable(Nothing)
			MergedLayer1.Save(Nothing)

			' Intersecting the first merged zone with itself places it in inter1_LH as the starting
			' result.
			Intersection_multipart_shapes_NEW(LHmerged1, LHmerged1, inter1_LH, False, AxMap1)

			' Starting at 2 makes the first toggle give 1, so the first step writes inter2_LH. After the
			' loop, 1 means the result is in inter2_LH and 2 means it is in inter1_LH. With three habitats the
			' steps write inter2_LH and then inter1_LH.
			Dim target_switch As Object = 2 ' a test variable to account for whether layers need switching for category timebuffer/hab count processing

			i = 0
			Do
				i = i + 1
				TargIID1 = TargetGrid.Rows(i).Cells("IID").Value
				LHmerged1 = TargetGrid.Rows(i).Cells("Merged LH").Value
				If target_switch = 1 Then target_switch = 2 Else target_switch = 1

				'Intersection function
				If target_switch = 1 Then
					Intersection_multipart_shapes_NEW(LHmerged1, inter1_LH, inter2_LH, False, AxMap1)
					If AddRemainder = True Then
						' Only with AddRemainder are the parts reached by some of the habitats
						' kept, and their "Hab count" is read further down.
						dissolved_LH = dissolve_shapes_memory_layer(inter2_LH, True, AxMap1) 'True specifies that the dissolve should be fixed to dissolving specific zones, and not one overall zone
						Intersection_multipart_shapes_NEW(LHmerged1, dissolved_LH, inter2_LH, True, AxMap1)
						Intersection_multipart_shapes_NEW(inter1_LH, dissolved_LH, inter2_LH, True, AxMap1)
						If Not IsNothing(dissolved_LH) Then AxMap1.RemoveLayer(dissolved_LH) 'Make sure not to leave a blank layer from the dissolve
						Dim max_hab_count As Object = hab_count
						dissolve_shapes_using_stats_memory_layer(inter2_LH, max_hab_count, False, AxMap1)
					End If
					' Empties inter1_LH, which has just been read, so the next step can write into it.
					' Shapes are deleted from the top index down so lower indexes stay valid.
					ShapefileClass_new1.StartEditingShapes(True)
					For g_int As Integer = ShapefileClass_new1.NumShapes To 0 Step -1
						ShapefileClass_new1.EditDeleteShape(g_int)
					Next g_int
					ShapefileClass_new1.StartEditingShapes(False) : ShapefileClass_new1.Save()

				Else
					Intersection_multipart_shapes_NEW(LHmerged1, inter2_LH, inter1_LH, False, AxMap1)
					If AddRemainder = True Then
						dissolved_LH = dissolve_shapes_memory_layer(inter1_LH, True, AxMap1) 'True specifies that the dissolve should be fixed to dissolving specific zones, and not one overall zone
						Intersection_multipart_shapes_NEW(LHmerged1, dissolved_LH, inter1_LH, True, AxMap1)
						Intersection_multipart_shapes_NEW(inter2_LH, dissolved_LH, inter1_LH, True, AxMap1)
						If Not IsNothing(dissolved_LH) Then AxMap1.RemoveLayer(dissolved_LH) 'Make sure not to leave a blank layer from the dissolve
						Dim max_hab_count As Object = hab_count
						dissolve_shapes_using_stats_memory_layer(inter1_LH, max_hab_count, False, AxMap1)
					End If
					' Empties inter2_LH for the next step, as above.
					ShapefileClass_new2.StartEditingShapes(True)
					For g_int As Integer = ShapefileClass_new2.NumShapes To 0 Step -1
						ShapefileClass_new2.EditDeleteShape(g_int)
					Next g_int
					ShapefileClass_new2.StartEditingShapes(False) : ShapefileClass_new2.Save()
				End If
				If i = TargetGrid.Rows.Count - 1 Then Exit Do
			Loop

			If Display_Diagnostics = True Then Call PrintGrid("TargetGrid", TargetGrid)
			Dim GotOverlap As Object = False
			merged_LH_layer_index = -1

			If target_switch = 1 Then
				If AxMap1.Shapefile(inter2_LH).NumShapes > 0 Then GotOverlap = True : If AddRemainder = False Then merged_LH_layer_index = dissolve_shapes_memory_layer(inter2_LH, True, AxMap1)
			Else
				' ShapefileClass_new1 is the layer behind inter1_LH.
				If ShapefileClass_new1.NumShapes > 0 Then GotOverlap = True : If AddRemainder = False Then merged_LH_layer_index = dissolve_shapes_memory_layer(inter1_LH, True, AxMap1)
			End If

			'If there is no overlap
			If GotOverlap = False Then
				If AddRemainder = False Then
					AxMap1.RemoveLayer(inter1_LH)
					AxMap1.RemoveLayer(inter2_LH)
				End If

				report_text = "There are no locations where all other habitats would be in range of " & Replace(hab_layer_name, ": Spatial HSI", "") & ". Try running the habitat complementation analysis (Venn icon) to identify zones where any habitats overlap."

				'Highlight the optimal zone
			Else
				If AddRemainder = False Then
					AxMap1.LayerName(merged_LH_layer_index) = Replace(hab_layer_name, ": Spatial HSI", "") & ": Target zones"
					AxMap1.RemoveLayer(inter1_LH)
					AxMap1.RemoveLayer(inter2_LH)
					Dim fill_color_opacity As Object = 0.5
					AxMap1.ShapeLayerFillTransparency(merged_LH_layer_index) = fill_color_opacity
					Dim back_color As Object = Label2.BackColor
					Dim linefillbackcolor As Object = ColorTranslator.ToWin32(back_color)
					AxMap1.ShapeLayerFillColor(merged_LH_layer_index) = linefillbackcolor
					AxMap1.ShapeLayerLineColor(merged_LH_layer_index) = linefillbackcolor
					Dim MergedLayer As MapWinGIS.Shapefile = AxMap1.Shapefile(merged_LH_layer_index)
					CoverHabsFldIndex = get_field_index_from_name(MergedLayer, "Land name")
					MergedLayer.StartEditingTable()
					MergedLayer.EditCellValue(CoverHabsFldIndex, 0, "Target zone")
					MergedLayer.StartEditingTable()
					MergedLayer.Save()
					update_MemCatSettingsGrid(merged_LH_layer_index, 0, True, linefillbackcolor, 50, linefillbackcolor, 1, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, CoverHabsFldIndex)
					report_text = "The area highlighted red is the optimal zone where " & buffered_count & " of the " & total_hab_count & " essential habitats overlap within the range of " & Replace(hab_layer_name, ": Spatial HSI", "") & "."
					' The extra advice appears only when more than one habitat is missing.
					If IID_All = False Then If missing_count > 1 Then report_text = report_text & " Identify optimal zones for the other missing habitats to determine if they overlap."
					optimal_zone_layer_index = merged_LH_layer_index

				Else
					optimal_zone_layer_index = -1
					Dim all_overlap As Object = False
					If target_switch = 1 Then
						AxMap1.RemoveLayer(inter1_LH)
						optimal_zone_layer_index = inter2_LH

						Dim interlayer As MapWinGIS.Shapefile = AxMap1.Shapefile(inter2_LH)
						Dim uniqueCats As MapWinGIS.ShapefileCategories = interlayer.Categories
						CoverHabsFldIndex = get_field_index_from_name(interlayer, "Hab count")
						Dim j As Object = -1
						Dim HabNumText As Object
						For Z = 0 To 2000000000
							j = j + 1
							Dim zoneval As Object = interlayer.CellValue(CoverHabsFldIndex, j)
							' A zone counted by every buffered habitat shows that an optimal zone
							' exists.
							If zoneval >= buffered_count Then all_overlap = True
							If zoneval = 1 Then HabNumText = " habitat" Else HabNumText = " habitats"
							Dim MergedLayer As MapWinGIS.Shapefile = AxMap1.Shapefile(inter2_LH)
							Dim CoverHabsFldIndex1 As Object = get_field_index_from_name(MergedLayer, "Land name")
							interlayer.StartEditingTable()
							' Labels each zone with its count, e.g. "1 habitat" or "3 habitats".
							interlayer.EditCellValue(CoverHabsFldIndex1, j, zoneval & HabNumText)
							interlayer.StartEditingTable()
							interlayer.Save()
							If j = interlayer.NumShapes - 1 Then Exit For
						Next Z

					Else
						AxMap1.RemoveLayer(inter2_LH)
						optimal_zone_layer_index = inter1_LH

						Dim interlayer1 As MapWinGIS.Shapefile = AxMap1.Shapefile(inter1_LH)
						Dim uniqueCats1 As MapWinGIS.ShapefileCategories = interlayer1.Categories
						CoverHabsFldIndex = get_field_index_from_name(interlayer1, "Hab count")
						Dim j As Object = -1
						Dim HabNumText As Object
						For Z = 0 To 2000000000
							j = j + 1
							Dim zoneval As Object = interlayer1.CellValue(CoverHabsFldIndex, j)
							If zoneval >= buffered_count Then all_overlap = True
							If zoneval = 1 Then HabNumText = " habitat" Else HabNumText = " habitats"
							Dim MergedLayer As MapWinGIS.Shapefile = AxMap1.Shapefile(inter1_LH)
							Dim CoverHabsFldIndex1 As Object = get_field_index_from_name(MergedLayer, "Land name")
							interlayer1.StartEditingTable()
							interlayer1.EditCellValue(CoverHabsFldIndex1, j, zoneval & HabNumText)
							interlayer1.StartEditingTable()
							interlayer1.Save()
							If j = interlayer1.NumShapes - 1 Then Exit For
						Next Z
					End If
					progressively_cut_intersecting_polygons(optimal_zone_layer_index, AxMap1)

					Dim fill_color_opacity As Object = 0.5
					AxMap1.ShapeLayerFillTransparency(optimal_zone_layer_index) = fill_color_opacity
					Dim back_color As Object = Label2.BackColor
					Dim linefillbackcolor As Object = ColorTranslator.ToWin32(back_color)
					AxMap1.ShapeLayerFillColor(optimal_zone_layer_index) = linefillbackcolor
					AxMap1.ShapeLayerLineColor(optimal_zone_layer_index) = linefillbackcolor
					AxMap1.ShapeLayerLineWidth(optimal_zone_layer_index) = Nothing
					cat_categorise("Hab count", 5, 3, optimal_zone_layer_index, 2, 0, hab_count, hab_count, AxMap1, KeyGrid, CatTempGrid, ToolStripProgressBar1, ToolStripStatusLabel6)
					update_MemCatSettingsGrid(optimal_zone_layer_index, 3, True, Nothing, 50, Nothing, 0, "", 5, hab_count, 3, 2, 0, hab_count, CoverHabsFldIndex)
					' Relabels the key rows 1, 2, 3 and so on. This needs at least one key row
					' from the categorisation.
					For jj = 0 To 2000000000
						KeyGrid.Rows(jj).Cells(0).Value = Nothing : KeyGrid.Rows(jj).Cells(1).Value = jj + 1
						If jj = KeyGrid.Rows.Count - 1 Then Exit For
					Next jj

					AxMap1.LayerName(optimal_zone_layer_index) = "Overlapping habitats"
					report_text = "The areas highlighted are where one or more of the essential habitats overlap within the range of " & Replace(hab_layer_name, ": Spatial HSI", "")
					If all_overlap = True Then
						If IID_All = True Then
							' With IID_All every essential habitat is already on the map, so no
							' habitats need creating.
							report_text = report_text & ". Where " & hab_count & " habitats overlap is the optimal zone, as all of the " & total_hab_count & " essential habitats are potentially available"
						ElseIf missing_count = 0 Then
							report_text = report_text & ". Where " & hab_count & " habitats overlap is the optimal zone, as all of the " & total_hab_count & " essential habitats are potentially available"
						ElseIf missing_count = 1 Then
							report_text = report_text & ". Where " & hab_count & " habitats overlap is the optimal zone, as all of the " & total_hab_count & " essential habitats would be potentially available"
						Else
							' With several habitats missing, only this run's habitats are counted
							' as available.
							report_text = report_text & ". Where " & hab_count & " habitats overlap is the optimal zone, as " & buffered_count & " of the " & total_hab_count & " essential habitats would be potentially available"
						End If
						If missing_count > 0 Then
							If missing_count = 1 Then report_text = report_text & ", if the remaining " & missing_count & " habitat are created within the optimal zone." Else report_text = report_text & ", if the remaining " & missing_count & " habitats are created within the optimal zone."
						Else
							report_text = report_text & "."
						End If
						' The link's target is the focal IID followed by ".hc2".
						If IID_All = False Then If missing_count > 1 Then report_text = report_text & " Identify optimal zones for the other missing habitats to determine if they overlap. <a href=" & Chr(34) & IID & ".hc2" & Chr(34) & ">Click here to run the analysis for all missing habitats</a>."
					Else
						report_text = report_text & ". There are no zones where all " & hab_count & " habitats overlap, so there is no optimal zone. This could be addressed with the creation of new habitats between existing ones to reduce the distance and/or those habitats that are missing."
					End If
				End If
			End If
		End If

		'Remove buffer polygons layers and set layout options for merged layer
		If TargetGrid.Rows.Count > 0 Then
			i = -1
			Do
				i = i + 1
				buffer_LH = TargetGrid.Rows(i).Cells("Buffer LH").Value
				LHmergedIndex = TargetGrid.Rows(i).Cells("Merged LH").Value

				'Turn off the buffer and the merged layer
				AxMap1.RemoveLayer(buffer_LH)
				If display_map = True Then
					AxMap1.LayerVisible(LHmergedIndex) = True
					Dim fill_color_opacity As Object = 0.5
					AxMap1.ShapeLayerFillTransparency(LHmergedIndex) = fill_color_opacity
					Dim back_color As Object = Label2.BackColor
					Dim linefillbackcolor As Object = ColorTranslator.ToWin32(back_color)
					AxMap1.ShapeLayerFillColor(LHmergedIndex) = linefillbackcolor
					AxMap1.ShapeLayerLineColor(LHmergedIndex) = linefillbackcolor
				Else : AxMap1.RemoveLayer(LHmergedIndex)
				End If
				If i = TargetGrid.Rows.Count - 1 Then Exit Do
			Loop
		End If
		AxMap1.Redraw()
		Call LayerList(True)

		Dim pathway_file As Object = LAD_path & "\SM_habcomp" & ".htm"
		Dim hc_type As Object
		' The report receives 1 for the partial-overlap view and 2 for the full-overlap view.
		If AddRemainder = True Then hc_type = 1 Else hc_type = 2
		' With IID_All the report gets 0 in place of a selected habitat.
		If IID_All = True Then habitat_complementation_report(pathway_file, IID, IID_All, 0, KeyGrid, report_text, hc_type, optimal_zone_layer_index) Else habitat_complementation_report(pathway_file, IID, IID_All, linked_IID, KeyGrid, report_text, hc_type, optimal_zone_layer_index)
		WebBrowser4.Navigate(pathway_file)

		Cursor.Current = Cursors.Default : UseWaitCursor = False
	End Sub

End Class
