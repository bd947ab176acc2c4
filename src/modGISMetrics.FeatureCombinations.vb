' Computes connectivity metrics over the features of one map layer: how many features count as
' relevant, how many pairs of relevant features lie close together, and how spread out they are.
' Each function takes a layer handle, the map control, an identifier passed on to the inclusion
' test and settings lookup, and a flag limiting work to selected shapes. All of them use
' conn_14_is_feature_included_based_on_HSI to decide relevance for a shape index. They share no
' state beyond the module-level threshold conn_maxDirectDistance used by the pair counters. Option
' Strict Off lets Object variables such as shpA call Distance through late binding.
Option Strict Off
Option Explicit On

Imports MapWinGIS
Imports System
Imports Microsoft.VisualBasic

Partial Module modGISMetrics

    ''' <summary>
    ''' Compares every ordered pair (A, B) with A not equal to B, so each close relevant pair is
    ''' counted once from each side. This variant measures the distance before it tests whether B is
    ''' relevant.
    ''' </summary>
    Public Function conn_0X_number_of_combinations_ALT1(ByVal LH As Integer, ByVal AxMap1 As AxMapWinGIS.AxMap, ByVal IID As Integer, ByVal SelectedOnly As Boolean)
        '
        ' count all pairs of relevant features within max distance (excluding duplicates a, b = b, a)
        '
        conn_0X_number_of_combinations_ALT1 = 0

        Dim shpA As Object
        Dim shpB As Object
        Dim dist As Object
        Dim count1_of_NonSelFeaturesInDistance As Object
        Dim IsIncludedA As Object
        Dim IsIncludedB As Object
        Dim shp As MapWinGIS.Shapefile
        Dim counterA As Object
        Dim counterB As Object

        ' An empty layer skips both loops and leaves the result at 0.
        shp = AxMap1.get_Shapefile(LH)
        count1_of_NonSelFeaturesInDistance = 0
        If shp.NumShapes > 0 Then
            counterA = -1
            Do
                counterA = counterA + 1
                ' Unselected shapes jump to the label just before Loop Until, so the end-of-layer
                ' check still runs and the index still advances.
                If SelectedOnly Then If shp.ShapeSelected(counterA) = False Then GoTo skip2_feature
                shpA = shp.Shape(counterA)
                IsIncludedA = conn_14_is_feature_included_based_on_HSI(shp, counterA, IID)
                If IsIncludedA = True Then
                    ' check against other features
                    counterB = -1
                    Do
                        counterB = counterB + 1
                        ' Skipping A itself keeps a shape from pairing with itself at distance 0.
                        If counterB <> counterA Then
                            If SelectedOnly Then If shp.ShapeSelected(counterB) = False Then GoTo skip1_feature
                            shpB = shp.Shape(counterB)
                            dist = shpA.Distance(shpB)
                            ' The limit is inclusive, so shapes exactly conn_maxDirectDistance
                            ' apart still count.
                            If dist <= conn_maxDirectDistance Then
                                IsIncludedB = conn_14_is_feature_included_based_on_HSI(shp, counterB, IID)
                                If IsIncludedB = True Then
                                    count1_of_NonSelFeaturesInDistance = count1_of_NonSelFeaturesInDistance + 1
                                End If
                            End If
                        End If
skip1_feature:
                    Loop Until counterB = shp.NumShapes - 1
                End If
skip2_feature:
            Loop Until counterA = shp.NumShapes - 1
        End If
        ' Halving turns ordered visits into unordered pairs. For example, three relevant shapes
        ' all within range give 6 visits, so the result is 3.
        conn_0X_number_of_combinations_ALT1 = System.Math.Round(count1_of_NonSelFeaturesInDistance / 2, 0)

    End Function

    ''' <summary>
    ''' Counts shapes that pass the inclusion test, limited to selected shapes when SelectedOnly is
    ''' set.
    ''' </summary>
    Public Function conn_0X_number_of_relevant_features(ByVal LH As Integer, ByVal AxMap1 As AxMapWinGIS.AxMap, ByVal IID As Integer, ByVal SelectedOnly As Boolean)
        '
        '   count relevant feature
        '
        conn_0X_number_of_relevant_features = 0

        Dim shapeA As Object
        Dim IsIncludedA As Object
        Dim relevant_count As Object
        Dim shp As MapWinGIS.Shapefile
        Dim counterA As Object

        shp = AxMap1.get_Shapefile(LH)
        relevant_count = 0
        If shp.NumShapes > 0 Then
            counterA = -1
            Do
                counterA = counterA + 1
                ' Unselected shapes are not counted; the jump lands on the loop test so the scan
                ' continues.
                If SelectedOnly Then If shp.ShapeSelected(counterA) = False Then GoTo skip1_feature
                shapeA = shp.Shape(counterA)
                IsIncludedA = conn_14_is_feature_included_based_on_HSI(shp, counterA, IID)
                If IsIncludedA = True Then
                    relevant_count = relevant_count + 1
                End If
skip1_feature:
            Loop Until counterA = shp.NumShapes - 1
        End If
        conn_0X_number_of_relevant_features = relevant_count

    End Function

    ''' <summary>
    ''' For example, a 10 by 10 bounding box gives 100. Subtracting a shape area sum of 36 leaves
    ''' 64, so the distance is 8. With a setting of 4 the score is 4 / 8 = 0.5.
    ''' </summary>
    Public Function conn_0X_max_distance_between_relevant_features(ByVal LH As Integer, ByVal AxMap1 As AxMapWinGIS.AxMap, ByVal IID As Integer, ByVal SelectedOnly As Boolean)
        '
        '   takes the rectangle around all relevant features less their own area as a distance
        '   returns 1 within the max distance, else max distance / distance
        '
        conn_0X_max_distance_between_relevant_features = 0

        Dim shapeA As MapWinGIS.Shape
        Dim IsIncludedA As Object
        Dim shp As MapWinGIS.Shapefile
        Dim counterA As Integer
        Dim dist, distanceSq, score As Object
        ' The extremes start at opposite infinities so the first included shape sets all four
        ' bounds.
        Dim minx As Double = Double.MaxValue
        Dim miny As Double = Double.MaxValue
        Dim maxx As Double = Double.MinValue
        Dim maxy As Double = Double.MinValue
        Dim count As Integer = 0
        Dim maxDistance As Object
        Dim box_width As Object
        Dim cntMinX, cntmaxX, cntminY, cntmaxY As Object
        Dim shapeAreaSum As Object
        Dim box_height As Object

        shp = AxMap1.get_Shapefile(LH)
        ' Setting 1 for this identifier is the distance below which the score is full.
        maxDistance = get_spatial_metric_setting(IID, 1)
        cntMinX = 0
        cntmaxX = 0
        cntmaxY = 0
        cntminY = 0
        shapeAreaSum = 0
        ' Unlike the other functions, a For loop is used here, so an empty layer simply runs zero
        ' iterations.
        For counterA = 0 To shp.NumShapes - 1
            If SelectedOnly Then If shp.ShapeSelected(counterA) = False Then GoTo skip1_feature
            IsIncludedA = conn_14_is_feature_included_based_on_HSI(shp, counterA, IID)
            If IsIncludedA = True Then
                shapeA = shp.Shape(counterA)
                count = count + 1
                ' Area is summed so that the space the features cover can be removed from the box
                ' area.
                shapeAreaSum = shapeAreaSum + shapeA.Area
                minx = System.Math.Min(minx, shapeA.Extents.xMin)
                miny = System.Math.Min(miny, shapeA.Extents.yMin)
                maxx = System.Math.Max(maxx, shapeA.Extents.xMax)
                maxy = System.Math.Max(maxy, shapeA.Extents.yMax)
                If shapeA.Extents.xMin = minx Then cntMinX = counterA
                If shapeA.Extents.xMax = maxx Then cntmaxX = counterA
                If shapeA.Extents.yMin = miny Then cntminY = counterA
                If shapeA.Extents.yMax = maxy Then cntmaxY = counterA
            End If
skip1_feature:
        Next

        ' With no relevant shapes the bounds are still infinite, so the function returns 0 before
        ' using them.
        If count = 0 Then
            Exit Function
        End If
        box_width = maxx - minx
        box_height = (maxy - miny)
        ' The box area stands in for a squared distance. Its square root gives a length on the
        ' same scale as maxDistance.
        distanceSq = box_width * box_height
        distanceSq = distanceSq - shapeAreaSum
        ' When the shapes cover more than their bounding box, for example through overlap, the
        ' negative remainder is clamped so Sqrt gets no negative input.
        If distanceSq < 0 Then distanceSq = 0
        dist = System.Math.Sqrt(distanceSq)
        score = 0
        If dist <= maxDistance Then
            score = 1
        Else
            ' This equals maxDistance / dist, which falls toward 0 as the relevant features spread
            ' out.
            score = 1 / (dist / maxDistance)
        End If

        conn_0X_max_distance_between_relevant_features = score

    End Function

    ''' <summary>
    ''' Uses the same ordered-pair scan as conn_0X_number_of_combinations_ALT1, but it tests B for
    ''' relevance before measuring the distance. Distance is therefore computed only between two
    ''' relevant shapes.
    ''' </summary>
    Public Function conn_0X_number_of_combinations(ByVal LH As Integer, ByVal AxMap1 As AxMapWinGIS.AxMap, ByVal IID As Integer, ByVal SelectedOnly As Boolean)
        '
        ' count all pairs of relevant features within max distance (excluding duplicates a, b = b, a)
        '
        conn_0X_number_of_combinations = 0

        Dim shpA As Object
        Dim shpB As Object
        Dim dist As Object
        Dim count2_of_NonSelFeaturesInDistance As Object
        Dim IsIncludedA As Object
        Dim IsIncludedB As Object
        Dim shp As MapWinGIS.Shapefile
        Dim counterA As Object
        Dim counterB As Object

        shp = AxMap1.get_Shapefile(LH)
        count2_of_NonSelFeaturesInDistance = 0
        If shp.NumShapes > 0 Then
            counterA = -1
            Do
                counterA = counterA + 1
                If SelectedOnly Then If shp.ShapeSelected(counterA) = False Then GoTo skip2_feature
                shpA = shp.Shape(counterA)
                IsIncludedA = conn_14_is_feature_included_based_on_HSI(shp, counterA, IID)
                If IsIncludedA = True Then
                    ' check against other features
                    counterB = -1
                    Do
                        counterB = counterB + 1
                        If counterB <> counterA Then
                            ' Unselected B shapes jump to the inner loop test, so the inner scan
                            ' still reaches the last index.
                            If SelectedOnly Then If shp.ShapeSelected(counterB) = False Then GoTo skip1_feature
                            shpB = shp.Shape(counterB)
                            IsIncludedB = conn_14_is_feature_included_based_on_HSI(shp, counterB, IID)
                            If IsIncludedB = True Then
                                dist = shpA.Distance(shpB)
                                If dist <= conn_maxDirectDistance Then
                                    count2_of_NonSelFeaturesInDistance = count2_of_NonSelFeaturesInDistance + 1
                                End If
                            End If
                        End If
skip1_feature:
                    Loop Until counterB = shp.NumShapes - 1
                End If
skip2_feature:
            Loop Until counterA = shp.NumShapes - 1
        End If
        ' Each qualifying pair was counted from both sides, so halving gives the number of
        ' unordered pairs.
        conn_0X_number_of_combinations = System.Math.Round(count2_of_NonSelFeaturesInDistance / 2, 0)

    End Function

End Module
