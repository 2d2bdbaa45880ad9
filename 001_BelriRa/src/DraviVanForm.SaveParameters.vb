' Copies the parameter values a user entered on this form into the application settings for
' whichever indicator is currently selected, and also opens a help location from a button. Two
' private accessors return the form-level arrays of spinners and combo boxes.
' SaveFunctionParameters reads from those arrays by position, so the control at each index must
' hold the parameter its case expects. The selected indicator comes from
' My.Settings.indexFunction, which must be set before saving. Each case writes only its own
' settings, and keys without parameters write nothing.
Option Strict Off
Option Explicit On

Partial Public Class DraviVanForm
        Inherits System.Windows.Forms.Form

#Region "Eventi controlli generici maschere"

        ''' <summary>
        ''' Returns the form's spinner array itself rather than a copy. Callers index it by
        ''' position: entry 0 is the first length-type parameter of the selected indicator, entry 1
        ''' the second, and so on.
        ''' </summary>
        Private Function numericUpDowns() As NumericUpDown()
            Return Ma_NumericalUpDown
        End Function
        ''' <summary>
        ''' Returns the form's combo box array itself. Only entry 0 is ever read here, and always
        ''' through SelectedIndex, so the order of items in that combo box decides which stored
        ''' number means which option.
        ''' </summary>
        Private Function comboBoxes() As ComboBox()
            Return Ma_ComboboxOutputTypeList
        End Function

#End Region

#Region "Eventi pulsanti Indicatori/Funzioni"

        ''' <summary>
        ''' Handles the help button by passing a path to the shell through Process.Start. For a
        ''' folder this opens it in the default file browser, and for a file it opens it in the
        ''' associated program.
        ''' </summary>
        Private Sub OpenDocument_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
            Dim filePath As String = DraviVanManager.PathToFolderAllFiles() & ""
            ' Any exception from the shell launch is caught here, whether the path is missing or
            ' no program is associated, so the failure never escapes the click handler.
            Try
                System.Diagnostics.Process.Start(filePath)
            Catch ex As Exception
                ' Shows the not-found text followed by the path that was tried, so the user can
                ' see which location failed.
                MsgBox(DraviVanManager.TextFileNotFound & "" & filePath, MsgBoxStyle.Critical, "")
            End Try
        End Sub

#Region "Eventi salvataggio parametri"

        ''' <summary>
        ''' Writes the current spinner and combo values into the in-memory My.Settings object for
        ''' the selected indicator key. It does not call My.Settings.Save, so the values last only
        ''' for the session unless something else persists them.
        ''' </summary>
        Private Sub SaveFunctionParameters()
            ' Converts the stored integer into the enum without a range check. A value that
            ' matches no Case below falls through the Select and leaves every setting unchanged.
            Dim functionKey As axlEnums.keyFunctions = CType(My.Settings.indexFunction, axlEnums.keyFunctions)
            With My.Settings
                Select Case functionKey
                    Case axlEnums.keyFunctions.keyAcceleration
                        ' CInt rounds a Decimal to the nearest even integer on ties, so a spinner
                        ' showing 14.5 stores 14 and one showing 15.5 stores 16. A value outside
                        ' the Int32 range would throw OverflowException.
                        .Acceleration_L = CInt(numericUpDowns(0).Value)
                    ' Cases with no body are indicators that have no editable parameters. VB's
                    ' Select Case never falls through, so an empty Case just ends the statement
                    ' without touching any setting.
                    Case axlEnums.keyFunctions.keyAccumulationDistribution
                    Case axlEnums.keyFunctions.keyAdvanceDeclineLine
                    Case axlEnums.keyFunctions.keyAroonDown
                        .AroonDown_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyAroonOscillator
                        .AroonOscillator_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyAroonUp
                        .AroonUp_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyAverageChanges
                        .AverageChanges_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyAverageNegativeChanges
                        .AverageNegativeChanges_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyAverageOfVolumeROC
                        .AverageOfVolumeROC_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyAveragePositiveChanges
                        .AveragePositiveChanges_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyAverageTrueRange
                        .AverageTrueRange_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyBalanceOfPower
                        .BalanceOfPower_L = CInt(numericUpDowns(0).Value)
                        ' The mode is saved as a zero-based list position, not as the item text.
                        ' If nothing is selected, SelectedIndex is -1 and that -1 is stored as it
                        ' is.
                        .BalanceOfPower_M = comboBoxes(0).SelectedIndex
                    Case axlEnums.keyFunctions.keyBillWilliamsProfitunity
                    Case axlEnums.keyFunctions.keyBollingerBand
                        .BollingerBand_L = CInt(numericUpDowns(0).Value)
                        ' The second spinner holds a separate parameter that is saved alongside
                        ' the length and is rounded to an integer in the same way.
                        .BollingerBand_D = CInt(numericUpDowns(1).Value)
                        .BollingerBand_M = comboBoxes(0).SelectedIndex
                    Case axlEnums.keyFunctions.KeyBollingerBandPercent
                        .BollingerBandPercent_L = CInt(numericUpDowns(0).Value)
                        .BollingerBandPercent_D = CInt(numericUpDowns(1).Value)
                    Case axlEnums.keyFunctions.keyBollingerBandWidth
                        .BollingerBandWidth_L = CInt(numericUpDowns(0).Value)
                        .BollingerBandWidth_D = CInt(numericUpDowns(1).Value)
                    Case axlEnums.keyFunctions.keyBreadthAdvanceDecline
                        .BreadthAdvanceDecline_L = CInt(numericUpDowns(0).Value)
                    ' CCI and its alert variant share one case, so saving from either key updates
                    ' the same CCI_L and CCI_M settings.
                    Case axlEnums.keyFunctions.keyCCI, axlEnums.keyFunctions.keyCCIAlert
                        .CCI_L = CInt(numericUpDowns(0).Value)
                        .CCI_M = comboBoxes(0).SelectedIndex
                    Case axlEnums.keyFunctions.keyChaikinADOscillator
                        .ChaikinADOscillator_L = CInt(numericUpDowns(0).Value)
                        .ChaikinADOscillator_L2 = CInt(numericUpDowns(1).Value)
                    Case axlEnums.keyFunctions.keyChaikinMoneyFlow
                        .ChaikinMoneyFlow_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyChange
                        .Change_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyCorrelationCoefficient
                        .CorrelationCoefficient_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyCovariance
                        .Covariance_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyCumulativeSum
                    Case axlEnums.keyFunctions.keyDEMA
                        .DEMA_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyEaseOfMovement
                        .EaseOfMovement_L = CInt(numericUpDowns(0).Value)
                        .EaseOfMovement_M = comboBoxes(0).SelectedIndex
                    Case axlEnums.keyFunctions.keyEnvelope
                        .Envelope_L = CInt(numericUpDowns(0).Value)
                        ' The envelope percentage also passes through CInt, so a fractional entry
                        ' is rounded: 2.5 is stored as 2 and 3.5 as 4.
                        .Envelope_P = CInt(numericUpDowns(1).Value)
                        .Envelope_M = comboBoxes(0).SelectedIndex
                    Case axlEnums.keyFunctions.keyExpMovAvg
                        .ExpMovAvg_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyExpMovAvgDiff
                        .ExpMovAvgDiff_L = CInt(numericUpDowns(0).Value)
                        .ExpMovAvgDiff_L2 = CInt(numericUpDowns(1).Value)
                    Case axlEnums.keyFunctions.keyExpMovAvgFactor
                        ' The factor cases assign the spinner's Decimal value directly, without
                        ' CInt, so a fraction such as 0.15 is kept instead of being rounded to 0.
                        .ExpMovAvgFactor_F = numericUpDowns(0).Value
                    Case axlEnums.keyFunctions.keyExpMovAvgFactorDiff
                        .ExpMovAvgFactorDiff_F = numericUpDowns(0).Value
                        ' Both factors come from spinners 0 and 1 and keep their fractional parts,
                        ' unlike the integer lengths used in the difference-of-averages cases.
                        .ExpMovAvgFactorDiff_F2 = numericUpDowns(1).Value
                    Case axlEnums.keyFunctions.keyFosbackUnchangedIssues
                    Case axlEnums.keyFunctions.keyHighValue
                        .HighValue_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyHughesBreadthIndex
                    Case axlEnums.keyFunctions.keyLinearWeightedMovAvg
                        .LinearWeightedMovAvg_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyLinearWeightedMovAvgDiff
                        .LinearWeightedMovAvgDiff_L = CInt(numericUpDowns(0).Value)
                        .LinearWeightedMovAvgDiff_L2 = CInt(numericUpDowns(1).Value)
                    Case axlEnums.keyFunctions.keyLowValue
                        .LowValue_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyMACD
                    Case axlEnums.keyFunctions.keyMarketFacilitationIndex
                    Case axlEnums.keyFunctions.keyMcClellanOscillator
                    Case axlEnums.keyFunctions.keyMcClellanSumIndex
                    Case axlEnums.keyFunctions.keyMean
                        .Mean_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyMedianPrice
                    Case axlEnums.keyFunctions.keyMomentum
                        .Momentum_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyMorrisDailyPressure
                        .MorrisDailyPressure_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyMovAvg
                        .MovAvg_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyMovAvgDiff
                        .MovAvgDiff_L = CInt(numericUpDowns(0).Value)
                        .MovAvgDiff_L2 = CInt(numericUpDowns(1).Value)
                    Case axlEnums.keyFunctions.keyNegativeChanges
                        .NegativeChanges_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyNegativeChangesSum
                        .NegativeChangesSum_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyNicoski
                        .Nicoski_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyOBVOscillator
                        .OBVOscillator_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyOBVwithAverageVolume
                        .OBVwithAverageVolume_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyOnBalanceVolume
                    Case axlEnums.keyFunctions.keyPercentChange
                        .PercentChange_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyPerformance
                    Case axlEnums.keyFunctions.keyPositiveChanges
                        .PositiveChanges_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyPositiveChangesSum
                        .PositiveChangesSum_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyPositiveNegativeChangesDiff
                        .PositiveNegativeChangesDiff_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyPriceOscillatorPercentDiff
                        .PriceOscillatorPercentDiff_L = CInt(numericUpDowns(0).Value)
                        .PriceOscillatorPercentDiff_L2 = CInt(numericUpDowns(1).Value)
                        ' The oscillator difference cases read two lengths from spinners 0 and 1
                        ' and a mode from combo 0. This needs at least two spinners and one combo
                        ' box to be populated.
                        .PriceOscillatorPercentDiff_M = comboBoxes(0).SelectedIndex
                    Case axlEnums.keyFunctions.keyPriceOscillatorPointsDiff
                        .PriceOscillatorPointsDiff_L = CInt(numericUpDowns(0).Value)
                        .PriceOscillatorPointsDiff_L2 = CInt(numericUpDowns(1).Value)
                        .PriceOscillatorPointsDiff_M = comboBoxes(0).SelectedIndex
                    Case axlEnums.keyFunctions.keyQstickIndicator
                        .QstickIndicator_L = CInt(numericUpDowns(0).Value)
                        .QstickIndicator_M = comboBoxes(0).SelectedIndex
                    Case axlEnums.keyFunctions.keyRSI
                        .RSI_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyRSIAlert
                        ' The RSI alert case writes the same RSI_L setting as the plain RSI case,
                        ' so saving from either key changes the length the other one uses. The
                        ' alert bounds come from spinners 1 and 2, and nothing checks that the
                        ' minimum is below the maximum.
                        .RSI_L = CInt(numericUpDowns(0).Value)
                        .RSI_Min_Alert = CInt(numericUpDowns(1).Value)
                        .RSI_Max_Alert = CInt(numericUpDowns(2).Value)
                    Case axlEnums.keyFunctions.keyStandardDeviation
                        .StandardDeviation_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyStochasticOscillator
                        .StochasticOscillator_L = CInt(numericUpDowns(0).Value)
                        .StochasticOscillator_S = CInt(numericUpDowns(1).Value)
                    Case axlEnums.keyFunctions.keyStochasticOscillatorAlert
                        ' The stochastic alert case uses four spinners: length, the S parameter,
                        ' then the minimum and maximum alert levels. It shares
                        ' StochasticOscillator_L and _S with the non-alert case above, and the
                        ' spinner array must have at least four entries or indexing throws.
                        .StochasticOscillator_L = CInt(numericUpDowns(0).Value)
                        .StochasticOscillator_S = CInt(numericUpDowns(1).Value)
                        .StochasticOscillator_Min_Alert = CInt(numericUpDowns(2).Value)
                        .StochasticOscillator_Max_Alert = CInt(numericUpDowns(3).Value)
                    Case axlEnums.keyFunctions.keySumLag
                        .SumLag_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.KeyTEMA
                        .TEMA_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyTrueRange
                    Case axlEnums.keyFunctions.keyTypicalPrice
                    Case axlEnums.keyFunctions.keyVariance
                        .Variance_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyVolatility
                        .Volatility_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyVolatilityChaikin
                        .VolatilityChaikin_L = CInt(numericUpDowns(0).Value)
                        ' The second spinner is stored as VolatilityChaikin_R, separately from the
                        ' length. Both values are rounded to integers.
                        .VolatilityChaikin_R = CInt(numericUpDowns(1).Value)
                    Case axlEnums.keyFunctions.keyVolumeOscillatorPercentDiff
                        .VolumeOscillatorPercentDiff_L = CInt(numericUpDowns(0).Value)
                        .VolumeOscillatorPercentDiff_L2 = CInt(numericUpDowns(1).Value)
                        ' As in the price oscillator cases, the two lengths and the combo position
                        ' are stored as separate settings, so the order of the combo items must
                        ' match what readers of this setting expect.
                        .VolumeOscillatorPercentDiff_M = comboBoxes(0).SelectedIndex
                    Case axlEnums.keyFunctions.keyVolumeOscillatorPointsDiff
                        .VolumeOscillatorPointsDiff_L = CInt(numericUpDowns(0).Value)
                        .VolumeOscillatorPointsDiff_L2 = CInt(numericUpDowns(1).Value)
                        .VolumeOscillatorPointsDiff_M = comboBoxes(0).SelectedIndex
                    Case axlEnums.keyFunctions.keyWeightedClose
                    Case axlEnums.keyFunctions.keyWilderRSI
                        .WilderRSI_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyWilderRSIAlert
                        ' Like the RSI alert, the Wilder alert case overwrites the shared
                        ' WilderRSI_L setting and takes its bounds from spinners 1 and 2.
                        .WilderRSI_L = CInt(numericUpDowns(0).Value)
                        .WilderRSI_Min_Alert = CInt(numericUpDowns(1).Value)
                        .WilderRSI_Max_Alert = CInt(numericUpDowns(2).Value)
                    Case axlEnums.keyFunctions.keyWilliamsR
                        .WilliamsR_L = CInt(numericUpDowns(0).Value)
                    Case axlEnums.keyFunctions.keyWilliamsRAlert
                        ' The Williams %R alert case follows the same pattern: WilliamsR_L is
                        ' shared with the plain Williams %R key, and the alert range is read from
                        ' spinners 1 and 2 without any ordering check.
                        .WilliamsR_L = CInt(numericUpDowns(0).Value)
                        .WilliamsR_Min_Alert = CInt(numericUpDowns(1).Value)
                        .WilliamsR_Max_Alert = CInt(numericUpDowns(2).Value)
                End Select
            End With
        End Sub

#End Region

#End Region

End Class
