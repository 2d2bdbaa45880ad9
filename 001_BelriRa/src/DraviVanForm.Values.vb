' Computes one technical-indicator series for the chart and hands it back in output form. The
' indicator is picked by a saved setting. Its branch has DraviVanManager load one or two range
' texts from the form's combo boxes as numeric input in the chosen sort order, reads periods and
' bounds from the numeric up-downs and calls the matching DraviVanManager calculation. The same
' branch writes the display name into the form field str_ElementName, and the averaging-method
' name is kept in the field str_Method. A shared tail replaces NaN results and converts the result
' array into the two-dimensional values the caller receives. ResultFunction and the two bound
' arguments tell the caller whether the result is a plain series, the Bill Williams kind or an
' alert band.
Partial Public Class DraviVanForm
  Inherits Form

#Region "GRAPHIST OPERATIONS"

  ''' <summary>
  ''' Returns True only when a result array was produced and converted; on False, values keeps
  ''' whatever the caller passed in. ResultFunction is reset to Values before the branch runs, so a
  ''' failed branch still reports Values. MinValueAlert and MaxValueAlert are written only by the
  ''' alert branches and otherwise come back unchanged. Any exception inside is caught and gives
  ''' False, for example an index past the end of the control arrays or an up-down value too large
  ''' for an Integer.
  ''' </summary>
  Private Function CheckSelectionData(ByRef values As Double(,), ByRef ResultFunction As axlEnums.EnumTypeFunctionsTA, ByRef MinValueAlert As Double, ByRef MaxValueAlert As Double) As Boolean
    ' Becomes True only in the shared tail after the Select Case; an unmatched key, a failed
    ' preparation or a caught exception all leave it False.
    Dim fl_Return As Boolean = False

    'Local variables
    Try
      ' The indicator comes from the saved setting indexFunction, not from a parameter, so the
      ' branch that runs depends on what was last stored there. A value that matches no Case
      ' leaves data as Nothing and the call returns False.
      Dim functionKey As axlEnums.keyFunctions = My.Settings.indexFunction

      ' Local single-series buffers, all Nothing at the start of every call, so nothing carries
      ' over between calls. Each branch fills only the buffer it passes to PrepareData and hands
      ' it straight to its calculation.
      Dim valueTemp() As Double = Nothing
      Dim valueTemp1() As Double = Nothing
      Dim valueTemp2() As Double = Nothing
      Dim valueTemp3() As Double = Nothing
      Dim valueTempVol() As Double = Nothing
      ' Filled by PrepareDataHLOCV for branches that need several input columns at once; which
      ' column a range fills depends on its argument position, not on its combo box index.
      Dim valuesHLOCV As Double(,) = Nothing
      ' Integer periods read from the up-downs. An up-down's Value is Decimal, and assigning it to
      ' an Integer rounds to the nearest whole number with ties to even: 14.4 becomes 14 and 2.5
      ' becomes 2. A value outside the Integer range throws, and the Catch then turns the call
      ' into False.
      Dim int_Sample1 As Integer = 0
      Dim int_Sample2 As Integer = 0
      Dim int_Sample3 As Integer = 0
      Dim int_Sample4 As Integer = 0
      ' Double parameters keep their fractions for the factor branches: a factor of 0.15 reaches
      ' the calculation as 0.15, and in the name it is written with the decimal separator of the
      ' current culture.
      Dim double_Sample1 As Double = 0
      Dim double_Sample2 As Double = 0

      ' Averaging-method code passed to the branches that take one. It stays 0, and str_Method
      ' stays Nothing, when the output type list or its first entry is missing.
      Dim int_Method As Integer = 0
      ' str_Method is a form field, not a local, so it is cleared here on each call and keeps the
      ' last method name after the call ends. If it stays Nothing, the & concatenations in the
      ' names treat it as an empty string.
      str_Method = Nothing

      ' Both checks are needed, because the list itself may be Nothing and so may its first
      ' element. Only entry 0 is read, whatever the other entries hold.
      If Ma_ComboboxOutputTypeList IsNot Nothing Then
        If Ma_ComboboxOutputTypeList(0) IsNot Nothing Then
          ' The selected list position is mapped to a method code by GetMethod and then to its
          ' display name. The code goes to the calculations, and the name only into
          ' str_ElementName.
          int_Method = DraviVanManager.GetMethod(Ma_ComboboxOutputTypeList(0).SelectedIndex)
          str_Method = DraviVanManager.GetNameMethod(int_Method)
        End If
      End If

      ' The sort order is read once and used twice: by the preparation calls that load the input,
      ' and by ConvertOutputData at the end. This way the output is arranged in the same order as
      ' the input it came from.
      Dim order As axlEnums.Order = Ma_ComboBoxOrderSort.SelectedIndex
      ' Stays Nothing unless a branch's preparation succeeds and its calculation returns an array;
      ' the shared tail checks only this variable.
      Dim data() As Double = Nothing
      ' Default result kind; only the Bill Williams branch and the alert branches overwrite it.
      ResultFunction = axlEnums.EnumTypeFunctionsTA.Values

      ' Each branch prepares its input first, and only if that succeeds does it read parameters,
      ' calculate and set the name. On a failed preparation the branch sets nothing, so
      ' str_ElementName keeps whatever it held before.
      Select Case functionKey
        Case axlEnums.keyFunctions.keyAcceleration
          ' Single-series pattern: PrepareData loads the range text of combo box 0 into the buffer
          ' and returns False on failure. In that case the up-down is not read and data stays
          ' Nothing.
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            ' Only up-down 0 is read in this branch, so any other up-downs have no effect on
            ' Acceleration.
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.Acceleration(valueTemp, int_Sample1)
            ' Result name pattern: strFunctionName, then the kBy text, the period and the
            ' closing text. With a period of 14, the number in the name is "14".
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        ' Four range texts and no parameters, so the name is strFunctionName alone, with no
        ' bracketed part.
        Case axlEnums.keyFunctions.keyAccumulationDistribution
          ' Each range text is placed at a fixed argument position of PrepareDataHLOCV, and
          ' Nothing marks a column this indicator does not use. Ma_Combobox is indexed in the
          ' order the form shows its range fields, not by argument position. Moving a text to
          ' another position changes which column it fills.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Ma_Combobox(3).Text, order) Then
            data = DraviVanManager.AccumulationDistribution(valuesHLOCV)
            str_ElementName = strFunctionName
          End If
        ' No period here: the series goes straight to AdvanceDeclineLine, and the name has no
        ' parameter part.
        Case axlEnums.keyFunctions.keyAdvanceDeclineLine
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            data = DraviVanManager.AdvanceDeclineLine(valueTemp)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyAroonDown
          ' Fills valueTemp1 instead of valueTemp. This makes no difference beyond this branch,
          ' because the buffer is local and passed on at once.
          If DraviVanManager.PrepareData(valueTemp1, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.AroonDown(valueTemp1, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyAroonOscillator
          ' Only the second and third argument positions are filled, from combo boxes 0 and 1; the
          ' other three positions are Nothing.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Nothing, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.AroonOscillator(valuesHLOCV, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyAroonUp
          If DraviVanManager.PrepareData(valueTemp2, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.AroonUp(valueTemp2, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyAverageChanges
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.AverageChanges(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyAverageNegativeChanges
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.AverageNegativeChanges(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyAverageOfVolumeROC
          ' The volume-based average reads its single range into valueTempVol, still from combo
          ' box 0.
          If DraviVanManager.PrepareData(valueTempVol, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.AverageOfVolumeROC(valueTempVol, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyAveragePositiveChanges
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.AveragePositiveChanges(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyAverageTrueRange
          ' Three ranges fill positions two to four, while positions one and five stay Nothing.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.AverageTrueRange(valuesHLOCV, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyBalanceOfPower
          ' Fills positions one to four from combo boxes 0 to 3, leaving only the fifth position
          ' empty.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Ma_Combobox(3).Text, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            ' The method code comes before the period in this call, while EaseOfMovement and
            ' QstickIndicator take the period first. Arguments are matched by position, so
            ' swapping them would pass the method code where the period is expected. The name also
            ' lists the method name first: with method name M and period 10 it holds M, kSep3,
            ' then 10.
            data = DraviVanManager.BalanceOfPower(valuesHLOCV, int_Method, int_Sample1)
            str_ElementName = strFunctionName & kBy & str_Method & kSep3 & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyBillWilliamsProfitunity
          ' Uses positions two, three and five, with the fourth left Nothing between them. So
          ' combo box 2 feeds the fifth argument, not the fourth.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Nothing, Ma_Combobox(2).Text, order) Then
            data = DraviVanManager.BillWilliamsProfitunity(valuesHLOCV)
            ' The only non-alert branch that changes ResultFunction, so the caller receives this
            ' result marked with the Bill Williams kind instead of Values.
            ResultFunction = axlEnums.EnumTypeFunctionsTA.BillWilliamsProfitunity
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyBollingerBand
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample2 = Ma_NumericalUpDown(1).Value
            ' Two periods from up-downs 0 and 1 plus the method code. The name lists both periods
            ' and then the method name, e.g. 20, kSep3, 2, kSep3 and then the method name.
            data = DraviVanManager.BollingerBand(valueTemp, int_Method, int_Sample1, int_Sample2)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample2.ToString & kSep3 & str_Method & kClosingRound
          End If
        Case axlEnums.keyFunctions.KeyBollingerBandPercent
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample2 = Ma_NumericalUpDown(1).Value
            ' The percent and width variants take the same two periods but no method code, so
            ' their names carry only the two numbers.
            data = DraviVanManager.BollingerBandPercent(valueTemp, int_Sample1, int_Sample2)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample2.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyBollingerBandWidth
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample2 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.BollingerBandWidth(valueTemp, int_Sample1, int_Sample2)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample2.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyBreadthAdvanceDecline
          ' Only the first two positions are filled, from combo boxes 0 and 1, and one period is
          ' read.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Nothing, Nothing, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.BreadthAdvanceDecline(valuesHLOCV, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyCCI
          ' Three ranges at positions two to four. The call passes the method code before the
          ' period, but the name shows the period first.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.CCI(valuesHLOCV, int_Method, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & str_Method & kClosingRound
          End If
        ' Computes the same CCI as the branch above, then marks the result as an alert band with
        ' fixed bounds of -100 and 100. Unlike the other alert branches, these bounds come from no
        ' control and are not written into the name.
        Case axlEnums.keyFunctions.keyCCIAlert
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.CCI(valuesHLOCV, int_Method, int_Sample1)
            ResultFunction = axlEnums.EnumTypeFunctionsTA.Alert
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & str_Method & kClosingRound
            MinValueAlert = -100
            MaxValueAlert = 100
          End If
        Case axlEnums.keyFunctions.keyChaikinADOscillator
          ' Four ranges at positions two to five and two periods, given in the name in the order
          ' they are passed.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Ma_Combobox(3).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample2 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.ChaikinADOscillator(valuesHLOCV, int_Sample1, int_Sample2)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample2.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyChaikinMoneyFlow
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Ma_Combobox(3).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.ChaikinMoneyFlow(valuesHLOCV, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyChange
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.Change(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyCorrelationCoefficient
          ' Two series are needed: the first range goes to valueTemp1 and the second to valueTemp.
          ' The second is loaded only after the first succeeds, so a bad first range skips the
          ' second load, and both must succeed before data is set.
          If DraviVanManager.PrepareData(valueTemp1, Ma_Combobox(0).Text, order) Then
            If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(1).Text, order) Then
              int_Sample1 = Ma_NumericalUpDown(0).Value
              ' valueTemp1, from combo box 0, is passed first; swapping the two arrays swaps which
              ' range is the first operand.
              data = DraviVanManager.CorrelationCoefficient(valueTemp1, valueTemp, int_Sample1)
              str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
            End If
          End If
        Case axlEnums.keyFunctions.keyCovariance
          ' Same two-stage loading and argument order as CorrelationCoefficient.
          If DraviVanManager.PrepareData(valueTemp1, Ma_Combobox(0).Text, order) Then
            If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(1).Text, order) Then
              int_Sample1 = Ma_NumericalUpDown(0).Value
              data = DraviVanManager.Covariance(valueTemp1, valueTemp, int_Sample1)
              str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
            End If
          End If
        ' Takes only the series, so no up-down is read and the name has no bracketed part.
        Case axlEnums.keyFunctions.keyCumulativeSum
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            data = DraviVanManager.CumulativeSum(valueTemp)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyDEMA
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.DEMA(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyEaseOfMovement
          ' Positions two, three and five again, with the fourth left Nothing, as in the Bill
          ' Williams branch.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Nothing, Ma_Combobox(2).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            ' The period comes before the method code here, the reverse of BalanceOfPower and CCI,
            ' while the name still shows the method name first.
            data = DraviVanManager.EaseOfMovement(valuesHLOCV, int_Sample1, int_Method)
            str_ElementName = strFunctionName & kBy & str_Method & kSep3 & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyEnvelope
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            ' The second up-down goes into int_Sample3, not int_Sample2, and is passed third,
            ' before the method code. The name follows the call order, e.g. 20, kSep3, 5, kSep3
            ' and then the method name.
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample3 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.Envelope(valueTemp, int_Sample1, int_Sample3, int_Method)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample3.ToString & kSep3 & str_Method & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyExpMovAvg
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.ExpMovAvg(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyExpMovAvgDiff
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample2 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.ExpMovAvgDiff(valueTemp, int_Sample1, int_Sample2)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample2.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyExpMovAvgFactor
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            ' Read as a Double, so a fractional factor such as 0.2 is passed without rounding;
            ' ToString writes it into the name in the current culture's format.
            double_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.ExpMovAvgFactor(valueTemp, double_Sample1)
            str_ElementName = strFunctionName & kBy & double_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyExpMovAvgFactorDiff
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            double_Sample1 = Ma_NumericalUpDown(0).Value
            ' Both factors are Doubles, passed and named in up-down order with kSep3 between them.
            double_Sample2 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.ExpMovAvgFactorDiff(valueTemp, double_Sample1, double_Sample2)
            str_ElementName = strFunctionName & kBy & double_Sample1.ToString & kSep3 & double_Sample2.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyFosbackUnchangedIssues
          ' Three ranges at positions one to three, from combo boxes 0 to 2; this calculation
          ' takes no period.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Nothing, Nothing, order) Then
            data = DraviVanManager.FosbackUnchangedIssues(valuesHLOCV)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyHighValue
          ' Uses valueTemp2, the same buffer as AroonUp; each call starts it as Nothing, so the
          ' two never share data.
          If DraviVanManager.PrepareData(valueTemp2, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.HighValue(valueTemp2, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyHughesBreadthIndex
          ' Same three positions as the Fosback branch and, likewise, no period.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Nothing, Nothing, order) Then
            data = DraviVanManager.HughesBreadthIndex(valuesHLOCV)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyLinearWeightedMovAvg
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.LinearWeightedMovAvg(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyLinearWeightedMovAvgDiff
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample2 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.LinearWeightedMovAvgDiff(valueTemp, int_Sample1, int_Sample2)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample2.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyLowValue
          ' LowValue is the only branch that loads into valueTemp3.
          If DraviVanManager.PrepareData(valueTemp3, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.LowValue(valueTemp3, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyMACD
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            ' The two periods are fixed at 12 and 26, and no up-down is read. The name text spells
            ' out the same numbers, so changing one requires changing the literal in the name too.
            data = DraviVanManager.MACD(valueTemp, 12, 26)
            str_ElementName = strFunctionName & kBy & "EMA(12, 26)" & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyMarketFacilitationIndex
          ' Positions two, three and five, as in the Bill Williams and EaseOfMovement branches,
          ' with no period.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Nothing, Ma_Combobox(2).Text, order) Then
            data = DraviVanManager.MarketFacilitationIndex(valuesHLOCV)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyMcClellanOscillator
          ' McClellanOscillator and McClellanSumIndex take only the series, so neither one reads
          ' an up-down.
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            data = DraviVanManager.McClellanOscillator(valueTemp)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyMcClellanSumIndex
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            data = DraviVanManager.McClellanSumIndex(valueTemp)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyMean
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.Mean(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyMedianPrice
          ' Two ranges at positions two and three; MedianPrice takes no period.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Nothing, Nothing, order) Then
            data = DraviVanManager.MedianPrice(valuesHLOCV)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyMomentum
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.Momentum(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyMorrisDailyPressure
          ' Fills positions one to four like BalanceOfPower, but passes only a period and no
          ' method code.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Ma_Combobox(3).Text, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.MorrisDailyPressure(valuesHLOCV, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyMovAvg
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.MovAvg(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyMovAvgDiff
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample2 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.MovAvgDiff(valueTemp, int_Sample1, int_Sample2)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample2.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyNegativeChanges
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.NegativeChanges(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyNegativeChangesSum
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.NegativeChangesSum(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyNicoski
          ' Only positions one and two are filled, plus a period from up-down 0.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Nothing, Nothing, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.Nicoski(valuesHLOCV, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyOBVOscillator
          ' The three OBV branches fill only positions four and five, so combo box 0 feeds the
          ' fourth argument and combo box 1 the fifth.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Nothing, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.OBVOscillator(valuesHLOCV, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyOBVwithAverageVolume
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Nothing, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.OBVwithAverageVolume(valuesHLOCV, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyOnBalanceVolume
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Nothing, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, order) Then
            ' Same inputs as the two OBV branches above, but no period, so the name is
            ' strFunctionName alone.
            data = DraviVanManager.OnBalanceVolume(valuesHLOCV)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyPercentChange
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.PercentChange(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyPerformance
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            ' Performance takes only the series; no parameter appears in the name.
            data = DraviVanManager.Performance(valueTemp)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyPositiveChanges
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.PositiveChanges(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyPositiveChangesSum
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.PositiveChangesSum(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyPositiveNegativeChangesDiff
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.PositiveNegativeChangesDiff(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyPriceOscillatorPercentDiff
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample2 = Ma_NumericalUpDown(1).Value
            ' The method code is passed last, after both periods, and the name follows the same
            ' order; the points variant below does likewise.
            data = DraviVanManager.PriceOscillatorPercentDiff(valueTemp, int_Sample1, int_Sample2, int_Method)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample2.ToString & kSep3 & str_Method & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyPriceOscillatorPointsDiff
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample2 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.PriceOscillatorPointsDiff(valueTemp, int_Sample1, int_Sample2, int_Method)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample2.ToString & kSep3 & str_Method & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyQstickIndicator
          ' Fills positions one and four, leaving two, three and five as Nothing, so combo box 1
          ' feeds the fourth argument.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Ma_Combobox(0).Text, Nothing, Nothing, Ma_Combobox(1).Text, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            ' Period before method code in the call, but method name before period in the name, as
            ' in EaseOfMovement.
            data = DraviVanManager.QstickIndicator(valuesHLOCV, int_Sample1, int_Method)
            str_ElementName = strFunctionName & kBy & str_Method & kSep3 & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyRSI
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.RSI(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyRSIAlert
          ' Alert variant of RSI: the same calculation as above, with the lower and upper bounds
          ' read from up-downs 1 and 2 into the ByRef arguments.
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.RSI(valueTemp, int_Sample1)
            ResultFunction = axlEnums.EnumTypeFunctionsTA.Alert
            ' The bounds are Doubles, so they keep their fractions, and they are also written into
            ' the name. Period 14 with bounds 30 and 70 gives 14, kSep3, 30, kSep3, 70 inside the
            ' brackets.
            MinValueAlert = Ma_NumericalUpDown(1).Value
            MaxValueAlert = Ma_NumericalUpDown(2).Value
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & MinValueAlert.ToString & kSep3 & MaxValueAlert.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyStandardDeviation
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.StandardDeviation(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyStochasticOscillator
          ' int_Sample4 holds the second period from up-down 1; both periods are passed and named
          ' in that order.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample4 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.StochasticOscillator(valuesHLOCV, int_Sample1, int_Sample4)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample4.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyStochasticOscillatorAlert
          ' Alert variant of the stochastic branch. Up-downs 0 and 1 hold the periods, so the
          ' bounds come from up-downs 2 and 3, not 1 and 2 as in the single-period alerts.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample4 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.StochasticOscillator(valuesHLOCV, int_Sample1, int_Sample4)
            ResultFunction = axlEnums.EnumTypeFunctionsTA.Alert
            MinValueAlert = Ma_NumericalUpDown(2).Value
            MaxValueAlert = Ma_NumericalUpDown(3).Value
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample4.ToString & kSep3 & MinValueAlert.ToString & kSep3 & MaxValueAlert.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keySumLag
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.SumLag(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.KeyTEMA
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.TEMA(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyTrueRange
          ' TrueRange fills positions two to five from combo boxes 0 to 3, yet takes no period.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Ma_Combobox(3).Text, order) Then
            data = DraviVanManager.TrueRange(valuesHLOCV)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyTypicalPrice
          ' TypicalPrice and WeightedClose below use the same three positions and neither takes a
          ' period.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Nothing, order) Then
            data = DraviVanManager.TypicalPrice(valuesHLOCV)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyVariance
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.Variance(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyVolatility
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.Volatility(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyVolatilityChaikin
          ' Only positions two and three are filled; two periods follow from up-downs 0 and 1.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Nothing, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample2 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.VolatilityChaikin(valuesHLOCV, int_Sample1, int_Sample2)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample2.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyVolumeOscillatorPercentDiff
          ' The volume oscillators read one range into valueTempVol, with two periods and the
          ' method code passed last.
          If DraviVanManager.PrepareData(valueTempVol, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample2 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.VolumeOscillatorPercentDiff(valueTempVol, int_Sample1, int_Sample2, int_Method)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample2.ToString & kSep3 & str_Method & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyVolumeOscillatorPointsDiff
          If DraviVanManager.PrepareData(valueTempVol, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            int_Sample2 = Ma_NumericalUpDown(1).Value
            data = DraviVanManager.VolumeOscillatorPointsDiff(valueTempVol, int_Sample1, int_Sample2, int_Method)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & int_Sample2.ToString & kSep3 & str_Method & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyWeightedClose
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Nothing, order) Then
            data = DraviVanManager.WeightedClose(valuesHLOCV)
            str_ElementName = strFunctionName
          End If
        Case axlEnums.keyFunctions.keyWilderRSI
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.WilderRSI(valueTemp, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyWilderRSIAlert
          ' Alert variant of WilderRSI, built the same way as the RSI alert: bounds from up-downs
          ' 1 and 2, also written into the name.
          If DraviVanManager.PrepareData(valueTemp, Ma_Combobox(0).Text, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.WilderRSI(valueTemp, int_Sample1)
            ResultFunction = axlEnums.EnumTypeFunctionsTA.Alert
            MinValueAlert = Ma_NumericalUpDown(1).Value
            MaxValueAlert = Ma_NumericalUpDown(2).Value
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & MinValueAlert.ToString & kSep3 & MaxValueAlert.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyWilliamsR
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.WilliamsR(valuesHLOCV, int_Sample1)
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kClosingRound
          End If
        Case axlEnums.keyFunctions.keyWilliamsRAlert
          ' Alert variant of WilliamsR. This indicator has a single period, so its bounds come
          ' from up-downs 1 and 2.
          If DraviVanManager.PrepareDataHLOCV(valuesHLOCV, Nothing, Ma_Combobox(0).Text, Ma_Combobox(1).Text, Ma_Combobox(2).Text, Nothing, order) Then
            int_Sample1 = Ma_NumericalUpDown(0).Value
            data = DraviVanManager.WilliamsR(valuesHLOCV, int_Sample1)
            ResultFunction = axlEnums.EnumTypeFunctionsTA.Alert
            MinValueAlert = Ma_NumericalUpDown(1).Value
            MaxValueAlert = Ma_NumericalUpDown(2).Value
            str_ElementName = strFunctionName & kBy & int_Sample1.ToString & kSep3 & MinValueAlert.ToString & kSep3 & MaxValueAlert.ToString & kClosingRound
          End If
      End Select

      ' Reached whichever branch ran. data is Nothing when the key matched no Case or a
      ' preparation failed; then values is left untouched and the result stays False.
      If data IsNot Nothing Then
        ' NaN replacement runs on data before conversion, so ConvertOutputData receives the array
        ' only after this step.
        DraviVanManager.ReplaceValueNanToNull(data)
        ' The order read at the start is passed again so the output matches the input order.
        ' values is assigned only here, so an exception in the conversion leaves the caller's
        ' array unchanged, though str_ElementName has already been set.
        values = DraviVanManager.ConvertOutputData(data, order) 'change format data
        fl_Return = True
      End If

    Catch ex As Exception
    End Try

    ' After a caught exception fl_Return is still False, because the only line setting it True
    ' comes after the last call that could throw.
    Return fl_Return
  End Function

#End Region

End Class
