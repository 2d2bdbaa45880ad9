Imports Microsoft.Office.Interop.Excel
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports BelriRa.axlEnums
Imports AboutLibrary
Imports System.Timers

Partial Public Class DraviVanForm
    Inherits System.Windows.Forms.Form

#Region "Private Methods"

    ''' <summary>
    ''' Rebuilds the form for the indicator stored in My.Settings.indexFunction. It empties the
    ''' previous indicator's parameter lists and range controls. Then, per indicator, it resets
    ''' input defaults, toggles the input groups and reloads the saved parameters. Every Case ends
    ''' with RefreshSheet, so the sheet is refreshed once per call, and only when the stored value
    ''' matches a Case.
    ''' </summary>
    Private Sub ConfigFunction()

        ' CType to an enum does not check that the stored integer is a defined member. A value
        ' that matches no Case below still gets the title set and all lists and range controls
        ' cleared. But no input is reconfigured and RefreshSheet is not called, because the Select
        ' has no Case Else.
        Dim x As keyFunctions = CType(My.Settings.indexFunction, keyFunctions)

        ' The name is looked up with the enum value itself, so the entries of ArrayFunctions have
        ' to line up with keyFunctions for the title to name the selected indicator.
        currentFunction = DraviVanManager.ArrayFunctions(x)
        ' Concatenating with "" turns currentFunction into a String, and turns a Nothing value
        ' into an empty title instead of an error.
        Text = "" & currentFunction
        ' ClearRangeXY replaces the header, selection, worksheet, spin-box name, spin-box value
        ' and method-list lists with new empty ones. It then calls all seven SetAddress methods
        ' with True. RefreshSheet only appends to Ma_ListNameDigits, Ma_ListValueDigits and
        ' Ma_ListNameLists, so this call has to come before the Select. Only then do the new
        ' indicator's spin boxes and method lists start at index 0.
        ClearRangeXY()

        ' All eight lists are emptied before the Select because the cases below only append.
        ' Without this, the previous indicator's entries would stay in front of the new ones. No
        ' case in this method adds to the four const lists; they are only cleared here.
        constValuesDict.Clear()
        constTextValuesDict.Clear()
        constValueDescriptionsdict.Clear()
        ' RefreshSheet reads none of the four const lists. Only the four param lists cleared below
        ' decide which spin boxes and method lists are built.
        constTextValueDescriptionsdict.Clear()
        ' The cases always append to paramDictionary and paramTextDictionary in pairs, one entry
        ' each per parameter. Both keep the same count, and entry i of one belongs with entry i of
        ' the other.
        paramDictionary.Clear()
        ' RefreshSheet reads paramTextDictionary(i) for every index of paramDictionary, so an
        ' entry without its partner raises ArgumentOutOfRangeException there. The text entry
        ' becomes the prefix of the spin box's name: "" at index 0 gives "Value 1", while "Fast"
        ' would give "FastValue 1".
        paramTextDictionary.Clear()
        ' The two description lists are also appended in pairs: an empty string in
        ' paramValueDescriptionsdict and the saved _M text in paramTextValueDescriptionsdict. An
        ' indicator adds at most one such pair, even when it adds two parameters, so these lists
        ' do not hold one entry per parameter.
        paramValueDescriptionsdict.Clear()
        ' RefreshSheet loops over paramTextValueDescriptionsdict and reads
        ' paramValueDescriptionsdict at the same index to name the list, so "" gives "Method".
        ' After CreateRowsOption it passes CInt of the saved text to the SelectedIndex of
        ' output-type combo i. The saved _M text therefore has to be a whole number the combo
        ' takes as an index.
        paramTextValueDescriptionsdict.Clear()

        ' The rows of the previous indicator: inputs here, the output row in the loop below.
        PanelInputs.Controls.Clear()

        ' This is the panel's live collection, so RemoveAt below takes controls off the panel itself.
        Dim ctrlsCollection As Control.ControlCollection = PanelOutput.Controls

        ' Walks backwards because RemoveAt shifts every later item down by one, and a forward loop
        ' would skip the control after each removed one. With children [ButtonLevelRanges, A, B], i
        ' runs 2, 1, 0: B goes, then A, and ButtonLevelRanges stays.
        For i As Integer = ctrlsCollection.Count - 1 To 0 Step -1
            ' Only the designer's ButtonLevelRanges survives.
            If (ctrlsCollection.Item(i).Name <> ButtonLevelRanges.Name) Then
                ' The test compares Name strings, not object references, so any control added to
                ' the panel under the same name as ButtonLevelRanges would stay as well.
                ctrlsCollection.RemoveAt(i)
            End If
        Next

        ' Only the local reference is dropped here. The panel keeps its collection and the button
        ' left in it.
        ctrlsCollection = Nothing

        ' Inside this block, names starting with a dot read values held in My.Settings, so each
        ' indicator starts from its stored parameters rather than from fixed numbers.
        With My.Settings
            ' A VB Select Case runs only the first Case that matches and never falls through to
            ' the next one. Each block below therefore does all of its own setup and ends with its
            ' own RefreshSheet call.
            Select Case x
                Case keyFunctions.keyAcceleration
                    ' SetNokDefault does nothing but call SetAddressClose, this time without the
                    ' True argument that ClearRangeXY has just passed. This block resets no other
                    ' series.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    ' Every case that calls EnablenbDev or EnableStep passes False.
                    EnablenbDev(False)
                    EnableStep(False)

                    ' Wrapping a setting in "" & ... & "" stores its value as text, whatever the
                    ' setting's type. The empty string added to the text list keeps the two lists
                    ' at equal length.
                    paramDictionary.Add("" & .Acceleration_L & "")
                    ' With one parameter and no description pair, RefreshSheet builds one spin box
                    ' named "Value 1" and no method list. If Acceleration_L holds 14, Fix(14)
                    ' equals 14, so decimals are 0 and step 1. The value text is 0, 1000, 1, 14
                    ' and 0 joined by TextDelimiter.
                    paramTextDictionary.Add("")

                    ' RefreshSheet is the last step of every case, so it runs after this
                    ' indicator's inputs are set and its parameters are appended.
                    RefreshSheet()

                ' This case appends no parameters, so the parameter lists are still empty when
                ' RefreshSheet runs. The same holds for the advance/decline line, Bill Williams
                ' profitunity, cumulative sum, Fosback, Hughes, MACD, market facilitation, both
                ' McClellan cases, median price, on-balance volume, performance, true range,
                ' typical price and weighted close.
                Case keyFunctions.keyAccumulationDistribution

                    ' The four calls reach SetAddressHigh, SetAddressLow, SetAddressClose and
                    ' SetAddressVolume in that order. Moving one of these calls changes the order
                    ' in which those methods run.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()
                    SetNclosevolDefault()

                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    Enablev(True)

                    ' Both RefreshSheet loops run zero times here. The spin-box and method-list
                    ' lists are still empty from ClearRangeXY when CreateRowsOption is called.
                    RefreshSheet()

                Case keyFunctions.keyAdvanceDeclineLine

                    ' Only SetAddressClose is reset, as in keyAcceleration. The one difference
                    ' between the two blocks is that this one has no Acceleration_L spin box.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                ' Aroon Down resets only the Nlow input and enables only the slow series group.
                ' Aroon Up below mirrors it, resetting Nhigh and enabling only the fast series
                ' group. Low value and high value follow the same split.
                Case keyFunctions.keyAroonDown
                    ' SetNlowDefault only calls SetAddressLow, so this block resets no high, close
                    ' or volume series.
                    SetNlowDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(True)
                    EnableStatistical(False)

                    paramDictionary.Add("" & .AroonDown_L & "")
                    ' AroonDown_L becomes spin box "Value 1". A stored 25 gives a lower limit of
                    ' 0, an upper limit of 1000, step 1 and no decimals.
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyAroonOscillator
                    ' The oscillator resets both SetAddressHigh and SetAddressLow, the two single
                    ' resets of the Down and Up cases together. It still reads one period setting
                    ' of its own rather than both of theirs.
                    SetNhighDefault()
                    SetNlowDefault()
                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(False)

                    paramDictionary.Add("" & .AroonOscillator_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyAroonUp
                    ' SetNhighDefault only calls SetAddressHigh, so high is the one series reset
                    ' here.
                    SetNhighDefault()

                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(False)
                    EnableStatistical(False)

                    paramDictionary.Add("" & .AroonUp_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyAverageChanges

                    ' Average changes has the same setup as keyAcceleration: a single close reset
                    ' and one _L spin box. Only the setting that is read differs.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .AverageChanges_L & "")
                    ' The sign of the stored value picks the spin box's lower limit. If
                    ' AverageChanges_L held -3, v < 0 would give -100; for 3 the limit is 0.
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyAverageNegativeChanges
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .AverageNegativeChanges_L & "")
                    ' The decimals follow the stored value. If AverageNegativeChanges_L held 2.5,
                    ' Fix gives 2, which differs, so the spin box gets 3 decimals and a step of
                    ' 0.01 instead of 1.
                    paramTextDictionary.Add("")

                    RefreshSheet()
                ' This case itself calls only Enablev among the toggles; EnableNok, the series,
                ' statistical, nbDev and step toggles are not called here. The two volume
                ' oscillator cases are alike, adding only EnableStep(False).
                Case keyFunctions.keyAverageOfVolumeROC
                    ' SetNclosevolDefault only calls SetAddressVolume, so volume is the one series
                    ' reset for this indicator.
                    SetNclosevolDefault()
                    Enablev(True)

                    paramDictionary.Add("" & .AverageOfVolumeROC_L & "")
                    ' AverageOfVolumeROC_L becomes spin box "Value 1". No description pair
                    ' follows, so no output-type combo is given an index.
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyAveragePositiveChanges
                    ' This block has the same shape as the average negative changes case above: a
                    ' close reset and one _L spin box.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .AveragePositiveChanges_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyAverageTrueRange
                    ' Three resets run: high, low and close, in that order. Volume is left as
                    ' ClearRangeXY set it.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .AverageTrueRange_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                ' In every case here, SetNupdownDefault and EnableNok(True) appear together, and
                ' no case passes True to EnableNok without resetting the up/down defaults first. A
                ' new indicator that needs the Nok input should keep that pairing.
                Case keyFunctions.keyBalanceOfPower

                    ' The four resets run in the order SetAddressOpen, SetAddressHigh,
                    ' SetAddressLow, SetAddressClose. Volume is not reset.
                    SetNupdownDefault()
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()

                    EnableNok(True)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .BalanceOfPower_L & "")
                    paramTextDictionary.Add("")

                    ' The empty entry keeps paramValueDescriptionsdict at the same length as
                    ' paramTextValueDescriptionsdict, which receives the saved _M text.
                    paramValueDescriptionsdict.Add("")
                    ' CInt of BalanceOfPower_M becomes the SelectedIndex of output-type combo 0.
                    ' Saved text "1" selects its second item, while text that is not a number
                    ' makes CInt throw InvalidCastException inside RefreshSheet.
                    paramTextValueDescriptionsdict.Add(.BalanceOfPower_M)

                    ' RefreshSheet ends with one spin box "Value 1" and one method list named
                    ' "Method". The list's index is set only after CreateRowsOption has built the
                    ' rows.
                    RefreshSheet()

                Case keyFunctions.keyBillWilliamsProfitunity

                    ' High, low and volume are reset but close is not, the same three as market
                    ' facilitation below.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNclosevolDefault()

                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(False)
                    Enablev(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                ' Entries are appended in order, so _L takes the first position and _D the second.
                ' Every two-parameter case follows the same pattern: L then L2, L then D, L then
                ' P, L then S, F then F2, or L then R. Swapping the two Add pairs swaps which
                ' value sits first.
                Case keyFunctions.keyBollingerBand
                    ' Only the close series is reset, although this block fills two spin boxes and
                    ' one method list.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .BollingerBand_L & "")
                    ' BollingerBand_L is at index 0, so it becomes spin box "Value 1".
                    paramTextDictionary.Add("")

                    ' The description pair below is added once for both parameters. The
                    ' description lists end with one entry while the parameter lists end with two.
                    paramDictionary.Add("" & .BollingerBand_D & "")
                    ' BollingerBand_D becomes "Value 2", and its decimals come from its own value.
                    ' A stored 2 gives 0 decimals and step 1; 2.5 gives 3 decimals and step 0.01,
                    ' whatever the first spin box got.
                    paramTextDictionary.Add("")

                    paramValueDescriptionsdict.Add("")
                    ' The single _M value sets the index of output-type combo 0. There is no
                    ' second method list for the _D parameter.
                    paramTextValueDescriptionsdict.Add(.BollingerBand_M)

                    ' Two entries in the parameter lists and one in the description lists lead to
                    ' two spin boxes and one method list.
                    RefreshSheet()

                ' Unlike keyBollingerBand, this case and the width case append no description
                ' pair, so both description lists stay empty for them.
                Case keyFunctions.KeyBollingerBandPercent

                    ' Same single close reset as keyBollingerBand. The two _L and _D spin boxes
                    ' are built the same way as there.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .BollingerBandPercent_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .BollingerBandPercent_D & "")
                    ' BollingerBandPercent_D is at index 1, so it becomes "Value 2".
                    paramTextDictionary.Add("")

                    ' With both description lists empty, the last RefreshSheet loop does not run,
                    ' so no output-type combo gets an index set.
                    RefreshSheet()

                Case keyFunctions.keyBollingerBandWidth
                    ' The width case has the same setup as the percent case. It reads its own _L
                    ' and _D settings, which become "Value 1" and "Value 2".
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .BollingerBandWidth_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .BollingerBandWidth_D & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyBreadthAdvanceDecline

                    ' SetAddressOpen runs, then SetAddressHigh. Low and close are left as
                    ' ClearRangeXY set them.
                    SetNupdownDefault()
                    SetNhighDefault()

                    EnableNok(True)
                    EnableFast_Series(True)
                    EnableSlow_Series(False)
                    EnableStatistical(False)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .BreadthAdvanceDecline_L & "")
                    ' BreadthAdvanceDecline_L becomes the only spin box, "Value 1".
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyCCI

                    ' High, low and close are reset, the same three as the average true range
                    ' case.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .CCI_L & "")
                    paramTextDictionary.Add("")

                    paramValueDescriptionsdict.Add("")
                    ' CCI_M selects the item of output-type combo 0, so it has to hold a whole
                    ' number.
                    paramTextValueDescriptionsdict.Add(.CCI_M)

                    RefreshSheet()
                ' The alert case reads the same CCI_L and CCI_M settings as keyCCI. Changing those
                ' stored values changes both indicators.
                Case keyFunctions.keyCCIAlert

                    ' Same three resets as keyCCI, in the same order.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .CCI_L & "")
                    paramTextDictionary.Add("")

                    paramValueDescriptionsdict.Add("")
                    paramTextValueDescriptionsdict.Add(.CCI_M)

                    ' This block ends with the same spin box and method list as keyCCI, filled
                    ' from the same settings. The two blocks differ only in the Case they answer.
                    RefreshSheet()

                Case keyFunctions.keyChaikinADOscillator

                    ' Same four resets as accumulation/distribution: high, low, close and volume,
                    ' in that order.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()
                    SetNclosevolDefault()

                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    Enablev(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    ' The two settings go in as _L then _L2, each paired with an empty text entry,
                    ' giving both parameter lists a count of two.
                    paramDictionary.Add("" & .ChaikinADOscillator_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .ChaikinADOscillator_L2 & "")
                    ' ChaikinADOscillator_L2 sits at index 1 and becomes spin box "Value 2".
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyChaikinMoneyFlow
                    ' Same four resets as the Chaikin A/D oscillator above, but only one spin box,
                    ' since a single _L is appended.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()
                    SetNclosevolDefault()

                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    Enablev(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .ChaikinMoneyFlow_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()
                Case keyFunctions.keyChange

                    ' A single close reset and one _L spin box, the same shape as momentum and the
                    ' moving averages further down.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .Change_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyCorrelationCoefficient
                    ' Only two series are reset: SetAddressOpen, then SetAddressClose.
                    SetNupdownDefault()
                    SetNokDefault()

                    EnableNok(True)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .CorrelationCoefficient_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyCovariance
                    ' Covariance has the same setup as the correlation coefficient above. Only the
                    ' _L setting read differs.
                    SetNupdownDefault()
                    SetNokDefault()

                    EnableNok(True)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .Covariance_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyCumulativeSum
                    ' The close series is reset, but with nothing appended RefreshSheet builds no
                    ' spin box or method list.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyDEMA
                    ' One close reset and one _L spin box, as for the exponential moving average
                    ' below.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .DEMA_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyEaseOfMovement
                    ' High, low and volume are reset, as in the profitunity case. This block also
                    ' adds one spin box and one method list.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNclosevolDefault()
                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(False)
                    Enablev(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .EaseOfMovement_L & "")
                    paramTextDictionary.Add("")

                    paramValueDescriptionsdict.Add("")
                    ' EaseOfMovement_M sets the index of output-type combo 0 once CreateRowsOption
                    ' has run.
                    paramTextValueDescriptionsdict.Add(.EaseOfMovement_M)

                    RefreshSheet()

                Case keyFunctions.keyEnvelope

                    ' Only the close series is reset. The block still fills two spin boxes and one
                    ' method list.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .Envelope_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .Envelope_P & "")
                    ' Envelope_P becomes "Value 2". If it held 2.5, Fix gives 2, so the spin box
                    ' would get 3 decimals and a step of 0.01; a stored 5 would get whole steps.
                    paramTextDictionary.Add("")

                    paramValueDescriptionsdict.Add("")
                    ' Envelope_M is the one description entry, so the method list is named
                    ' "Method" and uses combo index 0.
                    paramTextValueDescriptionsdict.Add(.Envelope_M)

                    RefreshSheet()

                Case keyFunctions.keyExpMovAvg
                    ' Close reset and one spin box filled from ExpMovAvg_L.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .ExpMovAvg_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyExpMovAvgDiff
                    ' The difference case resets only close but appends two lengths.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .ExpMovAvgDiff_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .ExpMovAvgDiff_L2 & "")
                    ' With _L holding 12 and _L2 holding 26, "Value 1" shows 12 and "Value 2"
                    ' shows 26, both with step 1 and 0 decimals.
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyExpMovAvgFactor
                    ' Close reset only. The single parameter comes from an _F setting.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    ' This case reads an _F setting instead of an _L one. It is still converted to
                    ' text and paired with an empty text entry like the others.
                    paramDictionary.Add("" & .ExpMovAvgFactor_F & "")
                    ' If ExpMovAvgFactor_F held 0.2, Fix(0.2) is 0, which differs, so the spin box
                    ' gets 3 decimals, step 0.01 and lower limit 0. A factor of exactly 1 would
                    ' get whole-number steps instead.
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyExpMovAvgFactorDiff
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .ExpMovAvgFactorDiff_F & "")
                    ' ExpMovAvgFactorDiff_F becomes "Value 1". Its decimals are worked out
                    ' separately from those of _F2 below.
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .ExpMovAvgFactorDiff_F2 & "")
                    ' ExpMovAvgFactorDiff_F2 becomes "Value 2".
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyFosbackUnchangedIssues

                    ' Open, high and low are reset, in that order. Close is not reset, and no
                    ' parameters follow.
                    SetNupdownDefault()
                    SetNhighDefault()
                    SetNlowDefault()

                    EnableNok(True)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(False)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyHighValue
                    ' Only high is reset, and one spin box comes from HighValue_L.
                    SetNhighDefault()
                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(False)
                    EnableStatistical(False)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .HighValue_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyHughesBreadthIndex
                    ' Same three resets as the Fosback case: open, high, low. No parameters are
                    ' appended.
                    SetNupdownDefault()
                    SetNhighDefault()
                    SetNlowDefault()

                    EnableNok(True)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(False)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyLinearWeightedMovAvg
                    ' Close reset and a single _L spin box.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .LinearWeightedMovAvg_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                ' Close reset and two spin boxes, _L as "Value 1" and _L2 as "Value 2".
                Case keyFunctions.keyLinearWeightedMovAvgDiff
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .LinearWeightedMovAvgDiff_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .LinearWeightedMovAvgDiff_L2 & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyLowValue
                    ' Only low is reset, and one spin box comes from LowValue_L.
                    SetNlowDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(True)
                    EnableStatistical(False)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .LowValue_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyMACD

                    ' The close series is reset, but RefreshSheet builds no spin box for this
                    ' case.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyMarketFacilitationIndex
                    ' High, low and volume are reset, the same three as profitunity. No parameters
                    ' follow.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNclosevolDefault()
                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(False)
                    Enablev(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyMcClellanOscillator
                    ' Close reset with no parameters.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyMcClellanSumIndex
                    ' Same setup as the oscillator case above it.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyMean

                    ' Close reset and one spin box from Mean_L.
                    SetNokDefault()
                    EnableNok(False)

                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .Mean_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyMedianPrice

                    ' Only high and low are reset. Close and volume are left as ClearRangeXY set
                    ' them.
                    SetNhighDefault()
                    SetNlowDefault()
                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(False)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyMomentum

                    ' Close reset and one spin box from Momentum_L.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .Momentum_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyMorrisDailyPressure

                    ' All four of open, high, low and close are reset, as in the balance of power
                    ' case, but no method list follows here.
                    SetNupdownDefault()
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()
                    EnableNok(True)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .MorrisDailyPressure_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyMovAvg

                    ' If MovAvg_L holds 14, spin box "Value 1" gets 0, 1000, 1, 14 and 0 joined by
                    ' TextDelimiter.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .MovAvg_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyMovAvgDiff

                    ' Two spin boxes follow from _L and _L2, with no method list.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .MovAvgDiff_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .MovAvgDiff_L2 & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyNegativeChanges

                    ' Close reset and one spin box from NegativeChanges_L.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .NegativeChanges_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyNegativeChangesSum

                    ' Same setup as negative changes, reading the _Sum setting instead.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .NegativeChangesSum_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyNicoski

                    ' Open, then high, are reset, the same pair as breadth advance/decline.
                    SetNupdownDefault()
                    SetNhighDefault()
                    EnableNok(True)
                    EnableFast_Series(True)
                    EnableSlow_Series(False)
                    EnableStatistical(False)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .Nicoski_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyOBVOscillator

                    ' Close is reset first and volume second. The same pair, in the same order,
                    ' recurs in the two blocks below.
                    SetNokDefault()

                    SetNclosevolDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    Enablev(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .OBVOscillator_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyOBVwithAverageVolume

                    ' Same close-then-volume resets as the OBV oscillator, with one spin box from
                    ' OBVwithAverageVolume_L.
                    SetNokDefault()

                    SetNclosevolDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    Enablev(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .OBVwithAverageVolume_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyOnBalanceVolume

                    ' The same close-then-volume pair is reset, but nothing is appended, so
                    ' RefreshSheet builds no spin box.
                    SetNokDefault()
                    SetNclosevolDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    Enablev(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyPercentChange

                    ' Close reset and one spin box from PercentChange_L.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .PercentChange_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyPerformance

                    ' Close reset with no parameters.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyPositiveChanges

                    ' Close reset and one spin box from PositiveChanges_L.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .PositiveChanges_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyPositiveChangesSum

                    ' Same setup as positive changes, reading the _Sum setting.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .PositiveChangesSum_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyPositiveNegativeChangesDiff

                    ' Close reset and one spin box from PositiveNegativeChangesDiff_L.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .PositiveNegativeChangesDiff_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyPriceOscillatorPercentDiff

                    ' Close reset, then two spin boxes from _L and _L2 and one method list whose
                    ' index comes from _M.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .PriceOscillatorPercentDiff_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .PriceOscillatorPercentDiff_L2 & "")
                    paramTextDictionary.Add("")

                    paramValueDescriptionsdict.Add("")
                    paramTextValueDescriptionsdict.Add(.PriceOscillatorPercentDiff_M)

                    RefreshSheet()

                Case keyFunctions.keyPriceOscillatorPointsDiff

                    ' Same setup as the percent difference case above, reading the PointsDiff
                    ' settings.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .PriceOscillatorPointsDiff_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .PriceOscillatorPointsDiff_L2 & "")
                    paramTextDictionary.Add("")

                    paramValueDescriptionsdict.Add("")
                    paramTextValueDescriptionsdict.Add(.PriceOscillatorPointsDiff_M)

                    RefreshSheet()

                Case keyFunctions.keyQstickIndicator

                    ' Open and close are reset, in that order. Then come one spin box and one
                    ' method list indexed by QstickIndicator_M.
                    SetNupdownDefault()
                    SetNokDefault()

                    EnableNok(True)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .QstickIndicator_L & "")
                    paramTextDictionary.Add("")

                    paramValueDescriptionsdict.Add("")
                    paramTextValueDescriptionsdict.Add(.QstickIndicator_M)

                    RefreshSheet()

                Case keyFunctions.keyRSI

                    ' Close reset and one spin box from RSI_L.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .RSI_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyRSIAlert

                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    ' RSI alert shares RSI_L with keyRSI and appends the alert bounds after it.
                    ' The list ends up as RSI_L, RSI_Min_Alert, RSI_Max_Alert, three entries, each
                    ' paired with an empty text entry.
                    paramDictionary.Add("" & .RSI_L & "")
                    paramTextDictionary.Add("")

                    ' If RSI_Min_Alert held 30 and RSI_Max_Alert 70, both would become
                    ' whole-number spin boxes, "Value 2" and "Value 3", with limits 0 and 1000.
                    paramDictionary.Add("" & .RSI_Min_Alert & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .RSI_Max_Alert & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyStandardDeviation

                    ' Close reset and one spin box from StandardDeviation_L.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .StandardDeviation_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyStochasticOscillator
                    ' High, low and close are reset, in that order.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .StochasticOscillator_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .StochasticOscillator_S & "")
                    ' StochasticOscillator_S becomes "Value 2".
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyStochasticOscillatorAlert

                    ' Same three resets as the stochastic oscillator case.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    ' Stochastic alert first repeats the two keyStochasticOscillator settings, so
                    ' the min and max alert bounds land third and fourth, after _L and _S.
                    paramDictionary.Add("" & .StochasticOscillator_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .StochasticOscillator_S & "")
                    paramTextDictionary.Add("")

                    ' The bounds become "Value 3" and "Value 4". A bound stored below zero, such
                    ' as -20, would get -100 as its lower limit instead of 0.
                    paramDictionary.Add("" & .StochasticOscillator_Min_Alert & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .StochasticOscillator_Max_Alert & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keySumLag

                    ' Close reset and one spin box from SumLag_L.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .SumLag_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.KeyTEMA
                    ' Close reset and one spin box from TEMA_L.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .TEMA_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                ' True range resets all four inputs, Nhigh, Nlow, Nok and Nclosevol, and turns on
                ' v as well as both series groups and the statistical group. It appends no
                ' parameters.
                Case keyFunctions.keyTrueRange

                    ' The four resets run high, low, close, volume. RefreshSheet then adds no spin
                    ' box, since nothing is appended.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()
                    SetNclosevolDefault()
                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    Enablev(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyTypicalPrice
                    ' High, low and close are reset with no parameters.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyVariance
                    ' Close reset and one spin box from Variance_L.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .Variance_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyVolatility

                    ' Close reset and one spin box from Volatility_L.
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .Volatility_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyVolatilityChaikin

                    ' Only high and low are reset, then two spin boxes are filled from _L and _R.
                    SetNhighDefault()
                    SetNlowDefault()

                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(False)
                    EnablenbDev(False)
                    EnableStep(False)

                    ' The two settings go in as _L then _R, with no description pair.
                    paramDictionary.Add("" & .VolatilityChaikin_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .VolatilityChaikin_R & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                ' Both volume oscillator cases append two settings and one description pair, the
                ' same shape as the price oscillator cases. Unlike those, they reset only
                ' Nclosevol and enable v.
                Case keyFunctions.keyVolumeOscillatorPercentDiff
                    ' SetNclosevolDefault resets the volume series alone.
                    SetNclosevolDefault()

                    Enablev(True)
                    EnableStep(False)

                    paramDictionary.Add("" & .VolumeOscillatorPercentDiff_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .VolumeOscillatorPercentDiff_L2 & "")
                    paramTextDictionary.Add("")

                    paramValueDescriptionsdict.Add("")
                    ' The _M text sets the index of output-type combo 0 for this case.
                    paramTextValueDescriptionsdict.Add(.VolumeOscillatorPercentDiff_M)

                    RefreshSheet()
                Case keyFunctions.keyVolumeOscillatorPointsDiff

                    ' Same setup as the percent difference case, reading the PointsDiff settings.
                    SetNclosevolDefault()

                    Enablev(True)
                    EnableStep(False)

                    paramDictionary.Add("" & .VolumeOscillatorPointsDiff_L & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .VolumeOscillatorPointsDiff_L2 & "")
                    paramTextDictionary.Add("")

                    paramValueDescriptionsdict.Add("")
                    paramTextValueDescriptionsdict.Add(.VolumeOscillatorPointsDiff_M)

                    RefreshSheet()

                Case keyFunctions.keyWeightedClose
                    ' Same high, low and close resets as typical price, with no parameters.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    RefreshSheet()

                Case keyFunctions.keyWilderRSI
                    ' Close reset and one spin box from WilderRSI_L.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .WilderRSI_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyWilderRSIAlert
                    ' Same close reset as keyWilderRSI. This block then builds three spin boxes
                    ' instead of one.
                    SetNokDefault()

                    EnableNok(False)
                    EnableFast_Series(False)
                    EnableSlow_Series(False)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    ' WilderRSI_L is shared with keyWilderRSI. The alert bounds follow it, minimum
                    ' first, then maximum.
                    paramDictionary.Add("" & .WilderRSI_L & "")
                    paramTextDictionary.Add("")

                    ' The minimum bound becomes "Value 2" and the maximum "Value 3". Each gets its
                    ' own decimals from its stored value.
                    paramDictionary.Add("" & .WilderRSI_Min_Alert & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .WilderRSI_Max_Alert & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyWilliamsR

                    ' High, low and close are reset, then one spin box comes from WilliamsR_L.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    paramDictionary.Add("" & .WilliamsR_L & "")
                    paramTextDictionary.Add("")

                    RefreshSheet()

                Case keyFunctions.keyWilliamsRAlert

                    ' Same three resets as keyWilliamsR.
                    SetNhighDefault()
                    SetNlowDefault()
                    SetNokDefault()
                    EnableNok(False)
                    EnableFast_Series(True)
                    EnableSlow_Series(True)
                    EnableStatistical(True)
                    EnablenbDev(False)
                    EnableStep(False)

                    ' WilliamsR_L is shared with keyWilliamsR. The alert bounds follow it, minimum
                    ' first, then maximum, for three entries in each parameter list.
                    paramDictionary.Add("" & .WilliamsR_L & "")
                    paramTextDictionary.Add("")

                    ' A bound stored below zero, such as -20, gets a lower limit of -100. One at 0
                    ' or above gets 0.
                    paramDictionary.Add("" & .WilliamsR_Min_Alert & "")
                    paramTextDictionary.Add("")

                    paramDictionary.Add("" & .WilliamsR_Max_Alert & "")
                    paramTextDictionary.Add("")

                    ' The With block ends after this last Case. A stored value that matched none
                    ' of them leaves the lists and panels as they were emptied above.
                    RefreshSheet()

            End Select
        End With
    End Sub

#End Region

End Class
