' Builds the text of a worksheet formula and a short display label for one technical-analysis
' indicator. The indicator is chosen by a key kept in the application settings. Range references
' come from the text of the Ma_Combobox controls, and numeric parameters come from the
' Ma_NumericalUpDown controls. GetBodyBuildingFunction passes the formula back through
' functionBuilded and the indicator category through tof. It also writes the fields
' strFunctionDescription and strMethodName, which are not declared in this method, so other code
' on the form can read them after the call. Every label starts with the current value of
' strFunctionName, so that field must be set before the call.
Imports System.Reflection
Imports System.Reflection.Emit
Partial Public Class DraviVanForm
    Inherits Form


#Region "I Metodi"

    ''' <summary>
    ''' Returns True when the Select block finishes and False when any step inside the Try throws.
    ''' The exception is swallowed, so False is the caller's only sign of failure. On False,
    ''' functionBuilded may still hold the value the caller passed in, because each Case assigns it
    ''' in one expression only after every control it reads has been read. tof is ByRef so the
    ''' caller also learns whether the formula is a plain value series, an alert, or the Bill
    ''' Williams Profitunity form.
    ''' </summary>
    Private Function GetBodyBuildingFunction(ByRef functionBuilded As String, ByRef tof As axlEnums.EnumTypeFunctionsTA) As Boolean
        Dim parameter2Int As Integer
        Dim parameter1Int As Integer
        Dim parameter1Double As Double
        Dim parameter2Double As Double
        Dim parameter4Int As Integer
        Dim parameter3Int As Integer
        Dim bollingerParameter2Int As Integer
        Dim envelopeParameter2Int As Integer
        Dim stochasticParameter2Int As Integer
        ' The stored setting is read straight into this enum, and the Select below dispatches on
        ' it.
        Dim keyFunction As axlEnums.keyFunctions
        ' Integer code of the calculation method that the chosen output type maps to. It stays 0,
        ' the Integer default, when the output-type list is missing, and 0 is then what the
        ' method-taking formulas receive.
        Dim method As Integer
        ' Sort order. It is written into each formula with CStr, which gives its underlying number
        ' rather than its enum name.
        Dim order As axlEnums.Order
        ' Starts False and only becomes True after the Select runs without throwing, so any
        ' failure while reading controls returns False.
        Dim ret As Boolean = False
        ' Set before the Try so tof has a defined value even if reading the settings or controls
        ' throws. Only the Bill Williams case and the five alert cases change it.
        tof = axlEnums.EnumTypeFunctionsTA.Values

        Try
            ' The indicator comes from the stored configuration, not from a control on this form.
            ' The Ma_NumericalUpDown and Ma_Combobox controls must match that indicator, with one
            ' range box per data series and one numeric box per parameter in the order each Case
            ' reads them.
            keyFunction = My.Settings.indexFunction
            parameter2Int = 0
            bollingerParameter2Int = 0
            envelopeParameter2Int = 0
            stochasticParameter2Int = 0
            parameter1Double = 0
            parameter2Double = 0
            parameter3Int = 0
            parameter4Int = 0
            ' strMethodName outlives the call, so it is cleared here. Otherwise a name from an
            ' earlier call could reach the label when the output-type list is absent.
            ' Concatenating Nothing with & yields an empty string, so labels then just show an
            ' empty slot where the method name would be.
            strMethodName = Nothing
            ' Only the first output-type combo box is consulted. When the list or its first
            ' element is Nothing, the method lookup is skipped rather than raising an error.
            If Ma_ComboboxOutputTypeList IsNot Nothing AndAlso Ma_ComboboxOutputTypeList(0) IsNot Nothing Then
                ' The combo box position is translated into a method code by DraviVanManager, so
                ' the number written into the formula is the manager's code, not the raw list
                ' index.
                method = DraviVanManager.GetMethod(Ma_ComboboxOutputTypeList(0).SelectedIndex)
                ' The label uses the readable name for the same code that goes into the formula,
                ' so the two stay consistent.
                strMethodName = DraviVanManager.GetNameMethod(method)
            End If
            ' The cast to the enum does not check the range. If SelectedIndex is -1, order holds
            ' -1 and every formula ends with ",-1" (or carries -1 before the thresholds in the
            ' alerts that take them).
            order = CType(Ma_ComboBoxOrderSort.SelectedIndex, axlEnums.Order)
            ' There is no Case Else. A key that matches no Case leaves functionBuilded and
            ' strFunctionDescription untouched, and the method still returns True.
            Select Case keyFunction
                ' The common single-period pattern: one range, a period read with CInt, then the
                ' order. CInt rounds to the nearest integer with ties going to the even number, so
                ' 2.5 becomes 2 and 3.5 becomes 4. A value outside the Integer range throws, and
                ' the method returns False. With range A1:A50, period 10 and order 0, this gives
                ' "=donAcceleration(A1:A50,10,0)".
                Case axlEnums.keyFunctions.keyAcceleration : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donAcceleration(" & Ma_Combobox(0).Text & "," & CStr(parameter1Int) & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' Takes four range boxes and no numeric input, so Ma_Combobox(0) through (3) must
                ' all exist. Reading a missing index throws, and the method returns False. The
                ' label is the bare name with no parentheses.
                Case axlEnums.keyFunctions.keyAccumulationDistribution : functionBuilded = "=donAccumulationDistribution(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & Ma_Combobox(3).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                ' Only the range and the order go into the formula. No numeric control is read, so
                ' the values of the Ma_NumericalUpDown controls do not matter here.
                Case axlEnums.keyFunctions.keyAdvanceDeclineLine : functionBuilded = "=donAdvanceDeclineLine(" & Ma_Combobox(0).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                Case axlEnums.keyFunctions.keyAroonDown : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donAroonDown(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyAroonOscillator : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donAroonOscillator(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyAroonUp : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donAroonUp(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyAverageChanges : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donAverageChanges(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyAverageNegativeChanges : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donAverageNegativeChanges(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyAverageOfVolumeROC : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donAverageOfVolumeROC(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyAveragePositiveChanges : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donAveragePositiveChanges(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyAverageTrueRange : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donAverageTrueRange(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' The formula puts the period before the method code, but the label lists the
                ' method name first. Period 14 with a method whose code is 2 gives "...,14,2,0)"
                ' in the formula and "Name(MethodName,14)" in the label.
                Case axlEnums.keyFunctions.keyBalanceOfPower : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donBalanceOfPower(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & Ma_Combobox(3).Text & "," & parameter1Int & "," & method & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & strMethodName & "," & parameter1Int.ToString & ")"
                ' The only case that sets tof to BillWilliamsProfitunity. It reads three ranges
                ' and no numeric input.
                Case axlEnums.keyFunctions.keyBillWilliamsProfitunity : functionBuilded = "=donBillWilliamsProfitunity(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & CStr(order) & ")" : tof = axlEnums.EnumTypeFunctionsTA.BillWilliamsProfitunity : strFunctionDescription = strFunctionName
                ' A worked example: range A1:A100, period 20, width 2, method 1 and order 0 give
                ' "=donBollingerBand(A1:A100,20,2,1,0)". The label is "Name(20,2,MethodName)". The
                ' separate bollinger, envelope and stochastic variables hold the same
                ' Ma_NumericalUpDown(1) input as parameter2Int, but under a name of their own for each
                ' family.
                Case axlEnums.keyFunctions.keyBollingerBand : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : bollingerParameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donBollingerBand(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & bollingerParameter2Int & "," & method & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & bollingerParameter2Int.ToString & "," & strMethodName & ")"
                ' Same two numeric inputs as the plain Bollinger band, but there is no method
                ' argument, so the formula ends period, width, order. Period 20 and width 2 give
                ' "=donBollingerBandPercent(A1:A100,20,2,0)".
                Case axlEnums.keyFunctions.KeyBollingerBandPercent : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : bollingerParameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donBollingerBandPercent(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & bollingerParameter2Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & bollingerParameter2Int.ToString & ")"
                Case axlEnums.keyFunctions.keyBollingerBandWidth : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : bollingerParameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donBollingerBandWidth(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & bollingerParameter2Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & bollingerParameter2Int.ToString & ")"
                Case axlEnums.keyFunctions.keyBreadthAdvanceDecline : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donBreadthAdvanceDecline(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' Three ranges, then the period, then the method code, then the order. The label
                ' lists the period before the method name, unlike Balance of Power.
                Case axlEnums.keyFunctions.keyCCI : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donCCI(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & parameter1Int & "," & method & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & strMethodName & ")"
                ' Identical arguments to the plain CCI formula, with the order still last and no
                ' threshold controls read. Only the function name and the Alert category set in
                ' tof differ.
                Case axlEnums.keyFunctions.keyCCIAlert : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donCCIAlert(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & parameter1Int & "," & method & "," & CStr(order) & ")" : tof = axlEnums.EnumTypeFunctionsTA.Alert : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & strMethodName & ")"
                ' The two periods come from the first two numeric controls, in that order, after
                ' four range boxes. Periods 3 and 10 give "...,3,10,0)" in the formula and
                ' "Name(3,10)" in the label.
                Case axlEnums.keyFunctions.keyChaikinADOscillator : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : parameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donChaikinADOscillator(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & Ma_Combobox(3).Text & "," & parameter1Int & "," & parameter2Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & parameter2Int.ToString & ")"
                Case axlEnums.keyFunctions.keyChaikinMoneyFlow : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donChaikinMoneyFlow(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & Ma_Combobox(3).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyChange : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donChange(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyCorrelationCoefficient : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donCorrelationCoefficient(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyCovariance : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donCovariance(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' A single range and the order, with no period. The label is the bare indicator
                ' name.
                Case axlEnums.keyFunctions.keyCumulativeSum : functionBuilded = "=donCumulativeSum(" & Ma_Combobox(0).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                Case axlEnums.keyFunctions.keyDEMA : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donDEMA(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' Like Balance of Power, the label reverses the formula's order and shows the
                ' method name before the period.
                Case axlEnums.keyFunctions.keyEaseOfMovement : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donEaseOfMovement(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & parameter1Int & "," & method & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & strMethodName & "," & parameter1Int.ToString & ")"
                ' The second numeric input is the envelope's own parameter. It is written between
                ' the period and the method code, and the label shows it in the same middle
                ' position.
                Case axlEnums.keyFunctions.keyEnvelope : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : envelopeParameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donEnvelope(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & envelopeParameter2Int & "," & method & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & envelopeParameter2Int.ToString & "," & strMethodName & ")"
                Case axlEnums.keyFunctions.keyExpMovAvg : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donExpMovAvg(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' Difference formulas read two periods from the first two controls and pass them
                ' in that order, with no method code. Periods 12 and 26 give
                ' "=donExpMovAvgDiff(A1:A100,12,26,0)".
                Case axlEnums.keyFunctions.keyExpMovAvgDiff : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : parameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donExpMovAvgDiff(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & parameter2Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & parameter2Int.ToString & ")"
                ' The factor variants read the same first input control as a Double, so any
                ' fractional part shown in the control reaches the formula rather than being
                ' rounded as in the period-based cases. The formula takes it with a decimal point.
                Case axlEnums.keyFunctions.keyExpMovAvgFactor : parameter1Double = CDbl(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donExpMovAvgFactor(" & Ma_Combobox(0).Text & "," & parameter1Double.ToString(Globalization.CultureInfo.InvariantCulture) & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Double.ToString & ")"
                ' Both factors are written with the invariant culture in the formula but with the
                ' current culture in the label. Under a culture that uses a comma as decimal
                ' separator, 0.2 and 0.1 appear as "0.2,0.1" in the formula and as "0,2,0,1" in
                ' the label.
                Case axlEnums.keyFunctions.keyExpMovAvgFactorDiff : parameter1Double = CDbl(Ma_NumericalUpDown(0).Value) : parameter2Double = CDbl(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donExpMovAvgFactorDiff(" & Ma_Combobox(0).Text & "," & parameter1Double.ToString(Globalization.CultureInfo.InvariantCulture) & "," & parameter2Double.ToString(Globalization.CultureInfo.InvariantCulture) & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Double.ToString & "," & parameter2Double.ToString & ")"
                Case axlEnums.keyFunctions.keyFosbackUnchangedIssues : functionBuilded = "=donFosbackUnchangedIssues(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                Case axlEnums.keyFunctions.keyHighValue : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donHighValue(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyHughesBreadthIndex : functionBuilded = "=donHughesBreadthIndex(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                Case axlEnums.keyFunctions.keyLinearWeightedMovAvg : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donLinearWeightedMovAvg(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyLinearWeightedMovAvgDiff : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : parameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donLinearWeightedMovAvgDiff(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & parameter2Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & parameter2Int.ToString & ")"
                Case axlEnums.keyFunctions.keyLowValue : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donLowValue(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' The only parameterless case whose label ends with empty parentheses, giving
                ' "Name()". Every other parameterless case uses the bare name.
                Case axlEnums.keyFunctions.keyMACD : functionBuilded = "=donMACD(" & Ma_Combobox(0).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "()"
                Case axlEnums.keyFunctions.keyMarketFacilitationIndex : functionBuilded = "=donMarketFacilitationIndex(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                Case axlEnums.keyFunctions.keyMcClellanOscillator : functionBuilded = "=donMcClellanOscillator(" & Ma_Combobox(0).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                ' The key's short name maps to the worksheet function donMcClellanSummationIndex,
                ' so the formula name is not built from the key's name.
                Case axlEnums.keyFunctions.keyMcClellanSumIndex : functionBuilded = "=donMcClellanSummationIndex(" & Ma_Combobox(0).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                Case axlEnums.keyFunctions.keyMean : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donMean(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' Two ranges and the order, with no numeric input.
                Case axlEnums.keyFunctions.keyMedianPrice : functionBuilded = "=donMedianPrice(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                Case axlEnums.keyFunctions.keyMomentum : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donMomentum(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' Four ranges followed by a single period. The four range boxes must be filled in
                ' the order the worksheet function expects, because their texts are joined exactly
                ' in index order.
                Case axlEnums.keyFunctions.keyMorrisDailyPressure : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donMorrisDailyPressure(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & Ma_Combobox(3).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyMovAvg : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donMovAvg(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyMovAvgDiff : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : parameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donMovAvgDiff(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & parameter2Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & parameter2Int.ToString & ")"
                Case axlEnums.keyFunctions.keyNegativeChanges : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donNegativeChanges(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyNegativeChangesSum : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donNegativeChangesSum(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyNicoski : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donNicoski(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyOBVOscillator : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donOBVOscillator(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyOBVwithAverageVolume : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donOBVwithAverageVolume(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyOnBalanceVolume : functionBuilded = "=donOnBalanceVolume(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                Case axlEnums.keyFunctions.keyPercentChange : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donPercentChange(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyPerformance : functionBuilded = "=donPerformance(" & Ma_Combobox(0).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                Case axlEnums.keyFunctions.keyPositiveChanges : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donPositiveChanges(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyPositiveChangesSum : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donPositiveChangesSum(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyPositiveNegativeChangesDiff : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donPositiveNegativeChangesDiff(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' Two periods, then the method code, then the order. Periods 12 and 26, method
                ' code 1 and order 0 give "=donPriceOscillatorPercentDiff(A1:A100,12,26,1,0)",
                ' with the label "Name(12,26,MethodName)".
                Case axlEnums.keyFunctions.keyPriceOscillatorPercentDiff : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : parameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donPriceOscillatorPercentDiff(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & parameter2Int & "," & method & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & parameter2Int.ToString & "," & strMethodName & ")"
                Case axlEnums.keyFunctions.keyPriceOscillatorPointsDiff : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : parameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donPriceOscillatorPointsDiff(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & parameter2Int & "," & method & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & parameter2Int.ToString & "," & strMethodName & ")"
                ' Two ranges, then the period, then the method code. As with Balance of Power, the
                ' label puts the method name before the period.
                Case axlEnums.keyFunctions.keyQstickIndicator : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donQstickIndicator(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & parameter1Int & "," & method & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & strMethodName & "," & parameter1Int.ToString & ")"
                ' The only case that overwrites strMethodName with the period in parentheses, so a
                ' period of 14 leaves strMethodName holding "(14)" rather than the name fetched
                ' earlier.
                Case axlEnums.keyFunctions.keyRSI : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donRSI(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strMethodName = "(" & parameter1Int.ToString & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' In every alert formula the sort order sits between the period and the two extra
                ' thresholds, not at the end as in the other formulas. The worksheet function's
                ' argument positions depend on this, so the thresholds must follow CStr(order).
                ' Here the thresholds come from Ma_NumericalUpDown(1) and (2), because RSI has only one
                ' period.
                Case axlEnums.keyFunctions.keyRSIAlert : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : parameter3Int = CInt(Ma_NumericalUpDown(1).Value) : parameter4Int = CInt(Ma_NumericalUpDown(2).Value) : functionBuilded = "=donRSIAlert(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & "," & parameter3Int & "," & parameter4Int & ")" : tof = axlEnums.EnumTypeFunctionsTA.Alert : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & parameter3Int.ToString & "," & parameter4Int.ToString & ")"
                Case axlEnums.keyFunctions.keyStandardDeviation : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donStandardDeviation(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' Three ranges and two periods, with no method code. The second period reads
                ' Ma_NumericalUpDown(1), the same control the Bollinger and envelope cases use for
                ' their second input.
                Case axlEnums.keyFunctions.keyStochasticOscillator : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : stochasticParameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donStochasticOscillator(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & parameter1Int & "," & stochasticParameter2Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & stochasticParameter2Int.ToString & ")"
                ' The stochastic alert uses two periods, so its thresholds are read one control
                ' later than in the RSI and Williams alerts: Ma_NumericalUpDown(2) and (3) instead of
                ' (1) and (2). Inputs 0 and 1 are the two periods. The order again precedes the
                ' thresholds, so the formula carries eight arguments in the order: three ranges,
                ' two periods, order, two thresholds.
                Case axlEnums.keyFunctions.keyStochasticOscillatorAlert : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : stochasticParameter2Int = CInt(Ma_NumericalUpDown(1).Value) : parameter3Int = CInt(Ma_NumericalUpDown(2).Value) : parameter4Int = CInt(Ma_NumericalUpDown(3).Value) : functionBuilded = "=donStochasticOscillatorAlert(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & parameter1Int & "," & stochasticParameter2Int & "," & CStr(order) & "," & parameter3Int & "," & parameter4Int & ")" : tof = axlEnums.EnumTypeFunctionsTA.Alert : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & stochasticParameter2Int.ToString & "," & parameter3Int.ToString & "," & parameter4Int.ToString & ")"
                Case axlEnums.keyFunctions.keySumLag : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donSumLag(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.KeyTEMA : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donTEMA(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' Four ranges and no numeric input, so all four range boxes must exist even though
                ' no period is read.
                Case axlEnums.keyFunctions.keyTrueRange : functionBuilded = "=donTrueRange(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & Ma_Combobox(3).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                Case axlEnums.keyFunctions.keyTypicalPrice : functionBuilded = "=donTypicalPrice(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                Case axlEnums.keyFunctions.keyVariance : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donVariance(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                Case axlEnums.keyFunctions.keyVolatility : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donVolatility(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' Two ranges, then two periods from the first two numeric controls. Periods 10 and
                ' 10 give "...,10,10,0)".
                Case axlEnums.keyFunctions.keyVolatilityChaikin : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : parameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donVolatilityChaikin(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & parameter1Int & "," & parameter2Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & parameter2Int.ToString & ")"
                ' Built in the same argument order as the price oscillators: one range, two
                ' periods, method code, order. Only the worksheet function name differs.
                Case axlEnums.keyFunctions.keyVolumeOscillatorPercentDiff : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : parameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donVolumeOscillatorPercentDiff(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & parameter2Int & "," & method & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & parameter2Int.ToString & "," & strMethodName & ")"
                Case axlEnums.keyFunctions.keyVolumeOscillatorPointsDiff : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : parameter2Int = CInt(Ma_NumericalUpDown(1).Value) : functionBuilded = "=donVolumeOscillatorPointsDiff(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & parameter2Int & "," & method & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & parameter2Int.ToString & "," & strMethodName & ")"
                Case axlEnums.keyFunctions.keyWeightedClose : functionBuilded = "=donWeightedClose(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName
                Case axlEnums.keyFunctions.keyWilderRSI : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donWilderRSI(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' Same layout as the RSI alert: one range, period, order, then two thresholds from
                ' Ma_NumericalUpDown(1) and (2). Period 14, order 0 and thresholds 70 and 30 give
                ' "=donWilderRSIAlert(A1:A100,14,0,70,30)".
                Case axlEnums.keyFunctions.keyWilderRSIAlert : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : parameter3Int = CInt(Ma_NumericalUpDown(1).Value) : parameter4Int = CInt(Ma_NumericalUpDown(2).Value) : functionBuilded = "=donWilderRSIAlert(" & Ma_Combobox(0).Text & "," & parameter1Int & "," & CStr(order) & "," & parameter3Int & "," & parameter4Int & ")" : tof = axlEnums.EnumTypeFunctionsTA.Alert : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & parameter3Int.ToString & "," & parameter4Int.ToString & ")"
                Case axlEnums.keyFunctions.keyWilliamsR : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : functionBuilded = "=donWilliamsR(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & parameter1Int & "," & CStr(order) & ")" : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & ")"
                ' Three ranges, the period, the order, then the thresholds from controls 1 and 2.
                ' Period 14, order 0 and thresholds 80 and 20 give
                ' "=donWilliamsRAlert(B1:B50,C1:C50,D1:D50,14,0,80,20)", with the label
                ' "Name(14,80,20)".
                Case axlEnums.keyFunctions.keyWilliamsRAlert : parameter1Int = CInt(Ma_NumericalUpDown(0).Value) : parameter3Int = CInt(Ma_NumericalUpDown(1).Value) : parameter4Int = CInt(Ma_NumericalUpDown(2).Value) : functionBuilded = "=donWilliamsRAlert(" & Ma_Combobox(0).Text & "," & Ma_Combobox(1).Text & "," & Ma_Combobox(2).Text & "," & parameter1Int & "," & CStr(order) & "," & parameter3Int & "," & parameter4Int & ")" : tof = axlEnums.EnumTypeFunctionsTA.Alert : strFunctionDescription = strFunctionName & "(" & parameter1Int.ToString & "," & parameter3Int.ToString & "," & parameter4Int.ToString & ")"
            End Select
            ' Reached after any Case, or after none matched. True therefore means only that
            ' nothing threw, not that a formula was built.
            ret = True
        Catch ex As Exception
        End Try
        ' Callers should check this value before using functionBuilded, strFunctionDescription or
        ' tof, since the catch above hides the cause of any failure.
        Return ret
    End Function

#End Region

End Class
