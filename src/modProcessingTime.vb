''' <summary>
''' Keeps the ten most recent run measurements in the application's saved settings, under the
''' "Processing" section, and fits least-squares models to them to estimate how long a new run will
''' take. There are two histories: one for indicator runs, which stores features, selected and
''' calculated counts with a time, and one for each tp value, which stores a combination count with
''' a time. Each history lives in shared arrays with slot 1 as the newest entry. An add routine
''' shifts older entries down, drops slot 10 and inserts the new run, and the history is then
''' written back to settings; for the per-tp history this happens after
''' ensure_max_and_min_processing_times has guaranteed a short and a long reference point. The
''' estimators read records back from settings rather than from the arrays, so a run affects
''' estimates only after it has been saved.
''' </summary>
Module modProcessingTime

    ''' <summary>
    ''' Writes all ten indicator slots to settings with one key per field and slot, for example
    ''' "Indicator Processing Time3" for slot 3. These are the same keys the estimators read back.
    ''' </summary>
    Public Sub save_indicator_processing_times_to_settings()
       
        For i = 1 To 10
            SaveSetting(Application.ProductName, "Processing", "Indicator Processing Features" & i, recent_indicator_processing_features(i))
            SaveSetting(Application.ProductName, "Processing", "Indicator Processing Selected" & i, recent_indicator_processing_selected(i))
            SaveSetting(Application.ProductName, "Processing", "Indicator Processing Calculated" & i, recent_indicator_processing_calculated(i))
            SaveSetting(Application.ProductName, "Processing", "Indicator Processing Time" & i, recent_indicator_processing_time_seconds(i))
        Next i
       
    End Sub
    ''' <summary>
    ''' Reloads the four indicator arrays from settings. A slot that was never saved comes back as
    ''' 0, which the rest of the module treats as an empty slot.
    ''' </summary>
    Public Sub load_indicator_processing_times()
        Dim notfinished As Object = 0
        For i = 1 To 10
            recent_indicator_processing_features(i) = GetSetting(Application.ProductName, "Processing", "Indicator Processing Features" & i, 0)
            recent_indicator_processing_selected(i) = GetSetting(Application.ProductName, "Processing", "Indicator Processing Selected" & i, 0)
            recent_indicator_processing_calculated(i) = GetSetting(Application.ProductName, "Processing", "Indicator Processing Calculated" & i, 0)
            recent_indicator_processing_time_seconds(i) = GetSetting(Application.ProductName, "Processing", "Indicator Processing Time" & i, 0)
            If recent_indicator_processing_time_seconds(i) = 0 Then
                notfinished = notfinished + 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Records a finished indicator run as the newest entry and saves the whole history at once.
    ''' The arguments are stored as given in slot 1, so callers must pass them in the order
    ''' features, selected, calculated, seconds.
    ''' </summary>
    Public Sub add_to_indicator_processing_times(featuretot, Num_Indi_On, inditot, newTime)
        Dim prev_features(10) As Integer
        Dim prev_selected(10) As Integer
        Dim prev_calculated(10) As Integer
        Dim prev_time_seconds(10) As Double
        ' A snapshot is taken first because shifting upward in place would copy slot 1 into every
        ' later slot.
        For i = 1 To 10
            prev_features(i) = recent_indicator_processing_features(i)
            prev_selected(i) = recent_indicator_processing_selected(i)
            prev_calculated(i) = recent_indicator_processing_calculated(i)
            prev_time_seconds(i) = recent_indicator_processing_time_seconds(i)
        Next i
        ' Moves each entry one slot older and discards the old slot 10; for example, times {12,
        ' 40, ..., 90} become {new, 12, 40, ...}.
        For i = 2 To 10
            recent_indicator_processing_features(i) = prev_features(i - 1)
            recent_indicator_processing_selected(i) = prev_selected(i - 1)
            recent_indicator_processing_calculated(i) = prev_calculated(i - 1)
            recent_indicator_processing_time_seconds(i) = prev_time_seconds(i - 1)
        Next i
        recent_indicator_processing_features(1) = featuretot
        recent_indicator_processing_selected(1) = Num_Indi_On
        recent_indicator_processing_calculated(1) = inditot
        recent_indicator_processing_time_seconds(1) = newTime

        save_indicator_processing_times_to_settings()
    End Sub
    ''' <summary>
    ''' Guarantees that the indicator history holds a run of at most 31 s and one of at least 165 s,
    ''' inserting a fixed reference run for whichever is missing.
    ''' </summary>
    Public Sub ensure_max_and_min_indicator_processing_times()
        'ensure that there will be at least one long and one short estimated processing time period
        Dim cutoff_short As Object = 31
        Dim cutoff_long As Object = 165
        Dim need_short As Object = True
        Dim need_long As Object = True
        For xx = 1 To 10
            ' An empty slot has time 0, which passes this test, so need_short stays True only when
            ' every slot holds a time above 31.
            If recent_indicator_processing_time_seconds(xx) <= cutoff_short Then
                need_short = False

            End If
            If recent_indicator_processing_time_seconds(xx) >= cutoff_long Then
                need_long = False
            End If
        Next
        If need_short = True Then
            Dim smallest_time As Object = 165
            Dim replace_slot As Object = 0
            For xx = 1 To 10
                If recent_indicator_processing_time_seconds(xx) = 0 Then
                    recent_indicator_processing_features(xx) = 18
                    recent_indicator_processing_time_seconds(xx) = 30.5563537
                    recent_indicator_processing_selected(xx) = 12
                    recent_indicator_processing_calculated(xx) = 95
                    GoTo jump1
                End If
            Next
            For xx = 1 To 10
                ' Because replace_slot starts at 0, the first slot is always taken, and after that
                ' only a strictly smaller time changes the choice, so ties keep the earliest slot.
                ' For example, times {40, 35, 90, ...} pick slot 2.
                If replace_slot = 0 OrElse recent_indicator_processing_time_seconds(xx) < smallest_time Then
                    smallest_time = recent_indicator_processing_time_seconds(xx)
                    replace_slot = xx
                End If
            Next
            ' The short reference run (18, 12, 95 with 30.5563537 s) sits just under the 31 s
            ' cutoff.
            recent_indicator_processing_features(replace_slot) = 18
            recent_indicator_processing_time_seconds(replace_slot) = 30.5563537
            recent_indicator_processing_selected(replace_slot) = 12
            recent_indicator_processing_calculated(replace_slot) = 95
jump1:
        End If
        ' need_long was computed before the short insertion, and a 30.56 s reference could never
        ' have satisfied the long test anyway.
        If need_long = True Then
            Dim largest_time As Object = 0
            Dim replace_slot As Object = 0
            For xx = 1 To 10
                ' Fills the first empty slot, so a partly filled history keeps all of its real
                ' runs.
                If recent_indicator_processing_time_seconds(xx) = 0 Then
                    recent_indicator_processing_features(xx) = 30
                    recent_indicator_processing_time_seconds(xx) = 166.1371322
                    recent_indicator_processing_selected(xx) = 372
                    recent_indicator_processing_calculated(xx) = 138
                    GoTo jump2
                End If
            Next
            ' largest_time starts at 0 and the test is strict, so the earliest slot holding the
            ' biggest time wins. Every time here is below 165, so the longest real run is
            ' overwritten by the 166.1371322 s reference.
            For xx = 1 To 10
                If recent_indicator_processing_time_seconds(xx) > largest_time Then
                    largest_time = recent_indicator_processing_time_seconds(xx)
                    replace_slot = xx
                End If
            Next
            recent_indicator_processing_features(replace_slot) = 30
            recent_indicator_processing_time_seconds(replace_slot) = 166.1371322
            recent_indicator_processing_selected(replace_slot) = 372
            recent_indicator_processing_calculated(replace_slot) = 138
jump2:
        End If

        ' Saves on every path, even when neither reference was needed.
        save_indicator_processing_times_to_settings()
    End Sub
    ''' <summary>
    ''' Refits the eleven-term model to the ten saved records on every call and evaluates it at the
    ''' new counts. Because records are read from settings, changes still held only in the arrays
    ''' are not seen.
    ''' </summary>
    Public Function Indicator_processing_time_estimation_using_evolving_equation_from_settings(newFeatures As Double, newIndicatorsSelected As Double, newIndicatorsCalculation As Double) As Double
        Dim esttime As Double = 0
        Dim record_count = 10

        Dim combinations As New List(Of Tuple(Of Double, Double, Double))
        Dim times(record_count - 1) As Double

        For xx = 1 To record_count
            ' An unsaved slot yields 0 for all four values, which adds a point at the origin with
            ' zero time to the fit.
            Dim aprec_a = GetSetting(Application.ProductName, "Processing", "Indicator Processing Features" & xx, 0)
            Dim aprec_b = GetSetting(Application.ProductName, "Processing", "Indicator Processing Selected" & xx, 0)
            Dim aprec_c = GetSetting(Application.ProductName, "Processing", "Indicator Processing Calculated" & xx, 0)
            Dim aprec_t = GetSetting(Application.ProductName, "Processing", "Indicator Processing Time" & xx, 0)

            ' GetSetting returns text, so each stored value is parsed to Double here, and the time
            ' is parsed the same way below.
            Dim precFeatures As Double = Convert.ToDouble(aprec_a)
            Dim precIndicatorsSelected As Double = Convert.ToDouble(aprec_b)
            Dim precIndicatorsCalculated As Double = Convert.ToDouble(aprec_c)

            combinations.Add(New Tuple(Of Double, Double, Double)(precFeatures, precIndicatorsSelected, precIndicatorsCalculated))
            times(xx - 1) = Convert.ToDouble(aprec_t)

        Next
        ' An InvalidOperationException from the solver, raised on a near-zero pivot, is not caught
        ' here and reaches the caller.
        Dim coefficients = Indicator_FitPolynomial(combinations, times)

        ' The eleven terms are the constant, the three linear terms, the three squares, the three
        ' pairwise products and the triple product. Their order must match the B vector built in
        ' Indicator_FitPolynomial. For example, with 18 features, 12 selected and 95 calculated,
        ' coefficients(10) multiplies 18·12·95 = 20520.
        Dim estProcTime As Double = coefficients(0) + coefficients(1) * newFeatures + coefficients(2) * newIndicatorsSelected + coefficients(3) * newIndicatorsCalculation + coefficients(4) * newFeatures ^ 2 + coefficients(5) * newIndicatorsSelected ^ 2 + coefficients(6) * newIndicatorsCalculation ^ 2 + coefficients(7) * newFeatures * newIndicatorsSelected + coefficients(8) * newFeatures * newIndicatorsCalculation + coefficients(9) * newIndicatorsSelected * newIndicatorsCalculation + coefficients(10) * newFeatures * newIndicatorsSelected * newIndicatorsCalculation
        esttime = estProcTime
        Return esttime
    End Function
    ''' <summary>
    ''' Builds least-squares normal equations for the eleven-term model. A sums the outer product of
    ''' each record's term vector phi with itself and B sums t times phi, so solving A·c = B
    ''' minimises the squared error between predicted and recorded times.
    ''' </summary>
    Public Function Indicator_FitPolynomial(combinations As List(Of Tuple(Of Double, Double, Double)), times() As Double) As Double()
        Dim QXnum = combinations.Count
        ' An upper bound of 10 gives eleven entries, one per term.
        Dim A(10, 10) As Double
        Dim B(10) As Double

        For xx = 0 To QXnum - 1
            Dim featues As Double = combinations(xx).Item1
            Dim selected As Double = combinations(xx).Item2
            Dim calculated As Double = combinations(xx).Item3
            Dim t As Double = times(xx)

            ' For example, the record (18, 12, 95) gives phi = {1, 18, 12, 95, 324, 144, 9025,
            ' 216, 1710, 1140, 20520}, so A(1, 2) grows by 18·12 = 216.
            Dim phi() As Double = {1, featues, selected, calculated, featues * featues, selected * selected, calculated * calculated, featues * selected, featues * calculated, selected * calculated, featues * selected * calculated}
            For r As Integer = 0 To 10
                For k As Integer = 0 To 10
                    A(r, k) += phi(r) * phi(k)
                Next
            Next

            ' Each B(r) equals t·phi(r), written out term by term. The order must stay identical
            ' to phi, or coefficients end up on the wrong terms.
            B(0) += t
            B(1) += t * featues
            B(2) += t * selected
            B(3) += t * calculated
            B(4) += t * featues * featues
            B(5) += t * selected * selected
            B(6) += t * calculated * calculated
            B(7) += t * featues * selected
            B(8) += t * featues * calculated
            B(9) += t * selected * calculated
            B(10) += t * featues * selected * calculated
        Next
        Dim abc = Indicator_SolveLinearSystem(A, B)
        Return abc
    End Function
    ''' <summary>
    ''' Solves A·x = B for n unknowns, with n taken from B's length. A may be larger, and only its
    ''' top-left n×n block is read. Elimination proceeds down the diagonal without swapping rows, so
    ''' a diagonal entry below 1e-10 in magnitude throws rather than being worked around.
    ''' </summary>
    Public Function Indicator_SolveLinearSystem(A(,) As Double, B() As Double) As Double()
        Dim n As Integer = B.Length
        Dim X(n - 1) As Double
        Dim aMatrix(n - 1, n) As Double ' Augmented matrix

        ' Create the augmented matrix [A|B]
        For i As Integer = 0 To n - 1
            For j As Integer = 0 To n - 1
                aMatrix(i, j) = A(i, j)
            Next
            ' Column n holds the right-hand side, so every row operation below carries B along
            ' with it.
            aMatrix(i, n) = B(i)
        Next

        ' Perform Gauss-Jordan elimination
        For col As Integer = 0 To n - 1
            ' Find the pivot element (avoid division by zero)
            If Math.Abs(aMatrix(col, col)) < 0.0000000001 Then
                Throw New InvalidOperationException("Matrix is singular or nearly singular.")
            End If

            ' Normalize the pivot row
            Dim pivot As Double = aMatrix(col, col)
            ' Dividing the row from the pivot column through the right-hand side leaves a 1 on the
            ' diagonal, which back substitution relies on because it never divides.
            For j = col To n
                aMatrix(col, j) /= pivot
            Next

            ' Eliminate all other entries in this column
            For row As Integer = col + 1 To n - 1
                ' Only rows below the pivot are cleared, so the result is upper triangular with a
                ' unit diagonal.
                Dim factor As Double = aMatrix(row, col)
                For j = col To n
                    aMatrix(row, j) -= factor * aMatrix(col, j)
                Next
            Next
        Next

        ' Back substitution to get the solution
        For i As Integer = n - 1 To 0 Step -1
            ' For example, A = {{2, 4}, {1, 3}} with B = {6, 4} reduces to rows {1, 2 | 3} and {0,
            ' 1 | 1}, so X(1) = 1 and X(0) = 3 − 2·1 = 1.
            X(i) = aMatrix(i, n)
            For j As Integer = i + 1 To n - 1
                X(i) -= aMatrix(i, j) * X(j)
            Next
        Next

        Return X
    End Function

    ''' <summary>
    ''' Builds normal equations for the linear model t = c0 + c1·x1 + c2·x2 + c3·x3 and returns
    ''' those four coefficients. AMat has seven rows and columns, but the solver sizes itself from
    ''' BMat's four entries, so only AMat's top-left 4×4 block is used.
    ''' </summary>
    Function FitQuadraticPolynomial(combinations As List(Of Tuple(Of Double, Double, Double)), times As List(Of Double)) As Double()
        Dim QXnum As Integer = combinations.Count
        ' Four unknowns need at least four records to be determined.
        If QXnum < 4 Then
            Throw New InvalidOperationException("Not enough data points for fitting the model.")
        End If

        Dim SumX1 As Double = 0
        Dim SumX2 As Double = 0
        Dim SumX3 As Double = 0
        Dim SumX1X2 As Double = 0
        Dim SumX1X3 As Double = 0
        Dim SumX2X3 As Double = 0
        Dim SumX1_sq As Double = 0
        Dim SumX2_sq As Double = 0
        Dim SumX3_sq As Double = 0
        Dim AMat(0 To 6, 0 To 6) As Double
        Dim BMat(0 To 3) As Double
        For XB As Integer = 0 To QXnum - 1
            Dim x1 As Double = combinations(XB).Item1
            Dim x2 As Double = combinations(XB).Item2
            Dim x3 As Double = combinations(XB).Item3
            Dim t As Double = times(XB)
            SumX1 += x1
            SumX2 += x2
            SumX3 += x3
            SumX1X2 += x1 * x2
            SumX1X3 += x1 * x3
            SumX2X3 += x2 * x3
            SumX1_sq += x1 * x1
            SumX2_sq += x2 * x2
            SumX3_sq += x3 * x3

            BMat(0) += t
            BMat(1) += t * x1
            BMat(2) += t * x2
            BMat(3) += t * x3
        Next
        ' This literal replaces the array declared above; QXnum in the first cell is the count
        ' term paired with c0.
        AMat = {
        {QXnum, SumX1, SumX2, SumX3, SumX1_sq, SumX1X2, SumX1X3},
        {SumX1, SumX1_sq, SumX1X2, SumX1X3, SumX1_sq, SumX1X2, SumX1X3},
        {SumX2, SumX1X2, SumX2_sq, SumX2X3, SumX1X2, SumX2_sq, SumX2X3},
        {SumX3, SumX1X3, SumX2X3, SumX3_sq, SumX1X3, SumX2X3, SumX3_sq},
        {SumX1_sq, SumX1_sq, SumX1X2, SumX1X3, SumX1_sq, SumX1X2, SumX1X3},
        {SumX2_sq, SumX1X2, SumX2_sq, SumX2X3, SumX2_sq, SumX2X3, SumX2X3},
        {SumX3_sq, SumX1X3, SumX2X3, SumX3_sq, SumX3_sq, SumX3 * SumX2, SumX3 * SumX1}
        }

        BMat = {BMat(0), BMat(1), BMat(2), BMat(3)}
        Dim abcresult() As Double = Indicator_SolveLinearSystem(AMat, BMat)
        Return abcresult

    End Function
    ''' <summary>
    ''' Estimates time with the linear model from FitQuadraticPolynomial over the ten saved
    ''' indicator records. As in the eleven-term estimator, empty slots add zero-time points at the
    ''' origin.
    ''' </summary>
    Public Function Indicator_processing_time_estimation_using_evolving_equation_from_settings_QUAD(newFeatures As Double, newIndicatorsSelected As Double, newIndicatorsCalculation As Double) As Double
        Dim esttime As Double = 0
        Dim combinations As New List(Of Tuple(Of Double, Double, Double))
        Dim times As New List(Of Double)

        For zz = 1 To 10
            Dim aprec_a As Double = Convert.ToDouble(GetSetting(Application.ProductName, "Processing", "Indicator Processing Features" & zz, 0))
            Dim aprec_b As Double = Convert.ToDouble(GetSetting(Application.ProductName, "Processing", "Indicator Processing Selected" & zz, 0))
            Dim aprec_c As Double = Convert.ToDouble(GetSetting(Application.ProductName, "Processing", "Indicator Processing Calculated" & zz, 0))
            Dim aprec_t As Double = Convert.ToDouble(GetSetting(Application.ProductName, "Processing", "Indicator Processing Time" & zz, 0))

            combinations.Add(Tuple.Create(aprec_a, aprec_b, aprec_c))
            times.Add(aprec_t)
        Next

        If combinations.Count < 3 Then
            Throw New InvalidOperationException("Not enough data points to perform polynomial fitting.")
        End If
        Dim coefficients() As Double = FitQuadraticPolynomial(combinations, times)
        ' The estimate is linear in each count. For example, coefficients {2, 0.5, 0.1, 0.2} at
        ' (18, 12, 95) give 2 + 9 + 1.2 + 19 = 31.2.
        Dim estProcTime As Double = coefficients(0) + coefficients(1) * newFeatures + coefficients(2) * newIndicatorsSelected + coefficients(3) * newIndicatorsCalculation

        esttime = estProcTime

        Return esttime
    End Function

    ''' <summary>
    ''' Fits t = a·x² + b·x + c by least squares over paired arrays and returns {a, b, c}, highest
    ''' power first. For example, points (1, 1), (2, 4) and (3, 9) give a = 1, b = 0, c = 0.
    ''' </summary>
    Function FitPolynomial(combinations() As Double, times() As Double) As Double()
        Dim n As Integer = combinations.Length
        Dim sumX As Double = 0
        Dim sumX2 As Double = 0
        Dim sumX3 As Double = 0
        Dim sumX4 As Double = 0
        Dim sumY As Double = 0
        Dim sumXY As Double = 0
        Dim sumX2Y As Double = 0

        For i As Integer = 0 To n - 1
            Dim x As Double = combinations(i)
            Dim y As Double = times(i)

            sumX += x
            sumX2 += x * x
            sumX3 += x * x * x
            sumX4 += x * x * x * x
            sumY += y
            sumXY += y * x
            sumX2Y += y * x * x
        Next

        Dim A(2, 2) As Double
        ' The rows are the normal equations for x², x and 1 in that order, which fixes the order
        ' of the result.
        A = {{sumX4, sumX3, sumX2}, {sumX3, sumX2, sumX}, {sumX2, sumX, n}}

        Dim B(2) As Double
        B = {sumX2Y, sumXY, sumY}

        Return SolveLinearSystem(A, B)
    End Function

    ''' <summary>
    ''' Uses the same elimination as Indicator_SolveLinearSystem, but with a fixed three unknowns
    ''' and no pivot check. A zero pivot therefore divides by zero and produces Infinity or NaN
    ''' coefficients instead of an exception.
    ''' </summary>
    Function SolveLinearSystem(A(,) As Double, B() As Double) As Double()
        Dim n As Integer = 3
        Dim X(n - 1) As Double
        Dim aMatrix(n - 1, n) As Double ' Augmented matrix

        ' Create the augmented matrix [A|B]
        For i As Integer = 0 To n - 1
            For j As Integer = 0 To n - 1
                aMatrix(i, j) = A(i, j)
            Next
            aMatrix(i, n) = B(i)
        Next

        ' Perform Gauss-Jordan elimination
        For col As Integer = 0 To n - 1
            ' Normalize the pivot row
            Dim pivot As Double = aMatrix(col, col)
            For j = col To n
                aMatrix(col, j) /= pivot
            Next

            ' Eliminate all other entries in this column
            For row As Integer = col + 1 To n - 1
                Dim factor As Double = aMatrix(row, col)
                For j = col To n
                    aMatrix(row, j) -= factor * aMatrix(col, j)
                Next
            Next
        Next

        ' Back substitution to get the solution
        For i As Integer = n - 1 To 0 Step -1
            X(i) = aMatrix(i, n)
            For j As Integer = i + 1 To n - 1
                X(i) -= aMatrix(i, j) * X(j)
            Next
        Next

        Return X
    End Function

    ''' <summary>
    ''' Estimates time for newCombinations from the ten saved records of type tp using the
    ''' single-variable quadratic. The per-tp pair gives the times assumed for the reference counts
    ''' 241 and 2415, and these are the same values that ensure_max_and_min_processing_times
    ''' inserts.
    ''' </summary>
    Function processing_time_estimation_using_evolving_equation_from_settings(newCombinations, tp)
        Dim estProcTime As Double
        Dim estProcTimep As Object = Nothing
        Dim combinations(9) As Double
        Dim times(9) As Double
        Dim short_cutoff, long_cutoff As Object
        If tp = 1 Then
            short_cutoff = 16.6998723
            long_cutoff = 261.113688599999
        ElseIf tp = 2 Then
            short_cutoff = 4.8317852
            long_cutoff = 28.049801
        ElseIf tp = 3 Then
            short_cutoff = 15.8061109
            long_cutoff = 249.4370434
        Else
            short_cutoff = 3.6621215
            long_cutoff = 13.6149919
        End If
        For xx = 1 To 10
            Dim areccombos As String = GetSetting(Application.ProductName, "Processing", "Processing Combination" & tp & "-" & xx, 0)
            Dim arectime As String = GetSetting(Application.ProductName, "Processing", "Processing Time" & tp & "-" & xx, 0)
            ' A stored 0 marks an empty slot. Slots 1 and 2 fall back to the two reference points,
            ' so a fresh history still has two distinct x values. Later empty slots are skipped
            ' but keep their default 0 entries, so they still enter the fit as points (0, 0).
            If areccombos = 0 Then
                If xx = 1 Then
                    areccombos = 241
                    arectime = short_cutoff
                ElseIf xx = 2 Then
                    areccombos = 2415
                    arectime = long_cutoff
                Else
                    GoTo jump1
                End If
            End If

            combinations(xx - 1) = Convert.ToDouble(areccombos)
            times(xx - 1) = Convert.ToDouble(arectime)
jump1:
        Next
        Dim abc() As Double = FitPolynomial(combinations, times)

        ' For example, abc = {0.001, 0.05, 2} with 100 combinations gives 0.001·10000 + 0.05·100 +
        ' 2 = 17.
        estProcTime = (abc(0) * CDbl(newCombinations) ^ 2) + (abc(1) * newCombinations) + abc(2)
        estProcTimep = estProcTime

        Return estProcTimep

    End Function


    ''' <summary>
    ''' Keys carry both tp and the slot, for example "Processing Time2-5", so each tp keeps its own
    ''' ten-slot history.
    ''' </summary>
    Public Sub save_processing_times_to_settings(tp)
        For i = 1 To 10
            SaveSetting(Application.ProductName, "Processing", "Processing Combination" & tp & "-" & i, recent_processing_combos(tp, i))
            SaveSetting(Application.ProductName, "Processing", "Processing Time" & tp & "-" & i, recent_processing_time_seconds(tp, i))
        Next i
    End Sub
    ''' <summary>
    ''' Missing keys load as 0, the empty-slot marker tested by ensure_max_and_min_processing_times.
    ''' </summary>
    Public Sub load_processing_times(tp)
        For i = 1 To 10
            recent_processing_combos(tp, i) = GetSetting(Application.ProductName, "Processing", "Processing Combination" & tp & "-" & i, 0)
            recent_processing_time_seconds(tp, i) = GetSetting(Application.ProductName, "Processing", "Processing Time" & tp & "-" & i, 0)
        Next
    End Sub
    ''' <summary>
    ''' Inserts a run as slot 1 of tp's history and drops slot 10. Saving happens inside
    ''' ensure_max_and_min_processing_times, so that call must stay last.
    ''' </summary>
    Public Sub add_to_processing_times(newCombinations, newTime, tp)
        Dim prev_combos(10) As Integer
        Dim prev_time_seconds(10) As Double
        ' As in the indicator version, the snapshot prevents slot 1 from being copied into every
        ' later slot.
        For i = 1 To 10
            prev_combos(i) = recent_processing_combos(tp, i)
            prev_time_seconds(i) = recent_processing_time_seconds(tp, i)
        Next i
        'processing time
        For i = 2 To 10
            recent_processing_combos(tp, i) = prev_combos(i - 1)
            recent_processing_time_seconds(tp, i) = prev_time_seconds(i - 1)
        Next i
        recent_processing_combos(tp, 1) = newCombinations
        recent_processing_time_seconds(tp, 1) = newTime

        ensure_max_and_min_processing_times(tp)

    End Sub
    ''' <summary>
    ''' Makes sure tp's history holds a run of at most 241 combinations and one of at least 2415,
    ''' inserting a reference pair with the tp-specific time where either is missing, and then
    ''' saves.
    ''' </summary>
    Public Sub ensure_max_and_min_processing_times(tp)
        'ensure that there will be at least one long and one short estimated processing time period
        Dim short_cutoff_new As Object
        Dim long_cutoff_new As Object
        ' These cutoffs duplicate those in
        ' processing_time_estimation_using_evolving_equation_from_settings, so a change must be
        ' made in both places.
        If tp = 1 Then
            short_cutoff_new = 16.6998723
            long_cutoff_new = 261.113688599999
        ElseIf tp = 2 Then
            short_cutoff_new = 4.8317852
            long_cutoff_new = 28.049801
        ElseIf tp = 3 Then
            short_cutoff_new = 15.8061109
            long_cutoff_new = 249.4370434
        Else
            short_cutoff_new = 3.6621215
            long_cutoff_new = 13.6149919
        End If
        Dim has_short As Object = False
        Dim has_long As Object = False

        ' Here the test is on combination counts, not times, and a count of 0 marks an empty slot,
        ' so empty slots are ignored. has_short and has_long become True when a suitable run is
        ' found, so the False branches are the ones that insert a reference run.
        For xx = 1 To 10
            If recent_processing_combos(tp, xx) <= 241 And recent_processing_combos(tp, xx) <> 0 Then
                has_short = True
            End If
            If recent_processing_combos(tp, xx) >= 2415 And recent_processing_combos(tp, xx) <> 0 Then
                has_long = True
            End If
        Next
        ' For example, with tp = 2 and combos {500, 800, 3000, 0, ...}, there is no short run but
        ' there is a long one, so slot 4 becomes 241 with 4.8317852 s.
        If has_short = False Then
            Dim smallest_combos As Object = 2415
            Dim replace_slot As Object = 0
            For xx = 1 To 10
                If recent_processing_combos(tp, xx) = 0 Then
                    recent_processing_combos(tp, xx) = 241
                    recent_processing_time_seconds(tp, xx) = short_cutoff_new
                    ' Jumps past the replacement below, straight to the long check.
                    GoTo jump1
                End If
            Next
            For xx = 1 To 10
                ' Slots holding the long reference 2415 are passed over, so inserting the short
                ' run cannot remove it. Among the rest, the smallest count is replaced, and ties
                ' keep the earliest slot.
                If recent_processing_combos(tp, xx) <> 2415 Then
                    If replace_slot = 0 OrElse recent_processing_combos(tp, xx) < smallest_combos Then
                        smallest_combos = recent_processing_combos(tp, xx)
                        replace_slot = xx
                    End If
                End If
            Next
            recent_processing_combos(tp, replace_slot) = 241
            recent_processing_time_seconds(tp, replace_slot) = short_cutoff_new
        End If
jump1:
        If has_long = False Then
            Dim largest_combos As Object = 0
            Dim replace_slot As Object = 0
            ' If the short branch filled an empty slot, that slot is no longer 0, so the next
            ' empty slot is used here.
            For xx = 1 To 10
                If recent_processing_combos(tp, xx) = 0 Then
                    recent_processing_combos(tp, xx) = 2415
                    recent_processing_time_seconds(tp, xx) = long_cutoff_new
                    GoTo jump2
                End If
            Next
            For xx = 1 To 10
                ' The short reference 241 is protected in the same way, and the largest remaining
                ' count is overwritten. No slot is empty at this point, because the loop above
                ' would have jumped.
                If recent_processing_combos(tp, xx) <> 241 Then
                    If recent_processing_combos(tp, xx) > largest_combos Then
                        largest_combos = recent_processing_combos(tp, xx)
                        replace_slot = xx
                    End If
                End If
            Next
            recent_processing_combos(tp, replace_slot) = 2415
            recent_processing_time_seconds(tp, replace_slot) = long_cutoff_new
        End If
jump2:
        ' Reached on every path, which is why add_to_processing_times does no saving of its own.
        save_processing_times_to_settings(tp)
    End Sub

End Module
