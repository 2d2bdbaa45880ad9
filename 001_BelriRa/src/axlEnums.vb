''' <summary>
''' Groups the shared enumerations and a border structure used elsewhere. Where values are implicit
''' they follow declaration order from 0, so a stored or passed number depends on member position.
''' </summary>
Public Class axlEnums
	''' <summary>
	''' Values are fixed explicitly at 0, 1 and 2.
	''' </summary>
	Public Enum EnumAlertFunctions
		Hold = 0
		Buy = 1
		Sell = 2
	End Enum

    Public Enum EnumFormMatch
        None = 0
        ShowStep1 = 1
        ShowStep2 = 2
    End Enum

	''' <summary>
	''' Holds one border's line style, weight and color index as plain numbers.
	''' </summary>
	Public Structure selBorders
		Public LineStyle As Integer
		Public Weight As Double
		Public ColorIndex As Integer
	End Structure

	''' <summary>
	''' These number 0 to 3, so they differ from Excel's own xlEdge constants of the same names.
	''' </summary>
	Public Enum axlBorders
		xlEdgeLeft
		xlEdgeTop
		xlEdgeBottom
		xlEdgeRight
	End Enum

	Public Enum EnumTypeFunctionsTA
		Alert = 0
		BillWilliamsProfitunity
		Values
	End Enum

	Public Enum Order
		Ascending = 0
		Descending = 1
	End Enum

	''' <summary>
	''' AllFunctions is 0; the categories follow as 1 through 8.
	''' </summary>
	Public Enum TypeFunctions
		AllFunctions = 0
		TrendIndicators
		VolatilityIndicators
		MomentumIndicators
		MarketStrengthIndicators
		SupportandResistanceIndicators
		BasicFunctions
		StatisticalFunctions
		AlertFunctions
	End Enum

	Public Enum typeBuild
		BuildFormulaArray = 0
		BuildValues = 1
	End Enum

	''' <summary>
	''' Values come from declaration order, so inserting or reordering a member changes the number
	''' of every later key.
	''' </summary>
	Public Enum keyFunctions
		keyAcceleration
		keyAccumulationDistribution
		keyAdvanceDeclineLine
		keyAroonDown
		keyAroonOscillator
		keyAroonUp
		keyAverageChanges
		keyAverageNegativeChanges
		keyAverageOfVolumeROC
		keyAveragePositiveChanges
		keyAverageTrueRange
		keyBalanceOfPower
		keyBillWilliamsProfitunity
		keyBollingerBand
		KeyBollingerBandPercent
		keyBollingerBandWidth
		keyBreadthAdvanceDecline
		keyCCI
		keyCCIAlert
		keyChaikinADOscillator
		keyChaikinMoneyFlow
		keyChange
		keyCorrelationCoefficient
		keyCovariance
		keyCumulativeSum
		keyDEMA
		keyEaseOfMovement
		keyEnvelope
		keyExpMovAvg
		keyExpMovAvgDiff
		keyExpMovAvgFactor
		keyExpMovAvgFactorDiff
		keyFosbackUnchangedIssues
		keyHighValue
		keyHughesBreadthIndex
		keyLinearWeightedMovAvg
		keyLinearWeightedMovAvgDiff
		keyLowValue
		keyMACD
		keyMarketFacilitationIndex
		keyMcClellanOscillator
		keyMcClellanSumIndex
		keyMean
		keyMedianPrice
		keyMomentum
		keyMorrisDailyPressure
		keyMovAvg
		keyMovAvgDiff
		keyNegativeChanges
		keyNegativeChangesSum
		keyNicoski
		keyOBVOscillator
		keyOBVwithAverageVolume
		keyOnBalanceVolume
		keyPercentChange
		keyPerformance
		keyPositiveChanges
		keyPositiveChangesSum
		keyPositiveNegativeChangesDiff
		keyPriceOscillatorPercentDiff
		keyPriceOscillatorPointsDiff
		keyQstickIndicator
		keyRSI
		keyRSIAlert
		keyStandardDeviation
		keyStochasticOscillator
		keyStochasticOscillatorAlert
		keySumLag
		KeyTEMA
		keyTrueRange
		keyTypicalPrice
		keyVariance
		keyVolatility
		keyVolatilityChaikin
		keyVolumeOscillatorPercentDiff
		keyVolumeOscillatorPointsDiff
		keyWeightedClose
		keyWilderRSI
		keyWilderRSIAlert
		keyWilliamsR
		keyWilliamsRAlert
	End Enum

End Class
