''' <summary>
''' The worksheet macros that the add-in's automation object (AXLPackageMacrosManager) offers to Excel.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)>
Public Interface IMacrosManager
    ''' <summary>
    ''' ArgumentToValue's parameter has no As clause, so it is typed Object like the other series
    ''' parameters. Because every input is Object, a caller can pass a single value, an array or a
    ''' range object. Every result is Object too, so a member can hand back a scalar or an array.
    ''' Excel reaches these members through COM, and an optional argument the caller leaves out
    ''' takes the default written here.
    ''' </summary>
    Function ArgumentToValue(Argument) As Object
    ''' <summary>
    ''' CalculationOrder is an Object that defaults to 0, whereas every indicator below takes its
    ''' Order as an Integer. IsHorizontal defaults to False.
    ''' </summary>
    Function ArgumentToArray(Argument As Object, Optional IsHorizontal As Boolean = False, Optional CalculationOrder As Object = 0) As Object
    ''' <summary>
    ''' ArrayToRange takes the same optional pair as ArgumentToArray, with the same defaults (False
    ''' and 0).
    ''' </summary>
    Function ArrayToRange(Arr As Object, Optional IsHorizontal As Boolean = False, Optional CalculationOrder As Object = 0) As Object
    ''' <summary>
    ''' Lag defaults to 14 here and in most members that have one. Order defaults to 0 in every
    ''' member that has it, and it is the last parameter in all but the four members with MinAlert
    ''' and MaxAlert.
    ''' </summary>
    Function Acceleration(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function AccumulationDistribution(HI As Object, LW As Object, CL As Object, VL As Object, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' AdvanceDeclineLine takes a single series and no Lag; only Order can be set.
    ''' </summary>
    Function AdvanceDeclineLine(CL As Object, Optional Order As Integer = 0) As Object
    Function AroonDown(LW As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function AroonOscillator(HG As Object, LW As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function AroonUp(HG As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function AverageChanges(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function AverageNegativeChanges(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function AverageOfVolumeROC(VL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function AveragePositiveChanges(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function AverageTrueRange(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' Method defaults to 1 here and in every other member that has it. It is an Integer, so it can
    ''' only be given as a number.
    ''' </summary>
    Function BalanceOfPower(OP As Object, HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object
    Function BillWilliamsProfitunity(HG As Object, LW As Object, VL As Object, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' Deviation is an Integer with default 7, so only whole numbers fit the declared type.
    ''' BollingerBandPercent and BollingerBandWidth keep the same default but have no Method.
    ''' </summary>
    Function BollingerBand(CL As Object, Optional Lag As Integer = 14, Optional Deviation As Integer = 7, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object
    Function BollingerBandPercent(CL As Object, Optional Lag As Integer = 14, Optional Deviation As Integer = 7, Optional Order As Integer = 0) As Object
    Function BollingerBandWidth(CL As Object, Optional Lag As Integer = 14, Optional Deviation As Integer = 7, Optional Order As Integer = 0) As Object
    Function BreadthAdvanceDecline(OP As Object, HG As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function CCI(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object
    Function CCIAlert(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' The default pair 12 and 26 here recurs as Lag and Lag2 in ExpMovAvgDiff,
    ''' LinearWeightedMovAvgDiff and MovAvgDiff.
    ''' </summary>
    Function ChaikinADOscillator(HG As Object, LW As Object, CL As Object, VL As Object, Optional Lag As Integer = 12, Optional Lag2 As Integer = 26, Optional Order As Integer = 0) As Object
    Function ChaikinMoneyFlow(HG As Object, LW As Object, CL As Object, VL As Object, Optional Lag As Integer = 21, Optional Order As Integer = 0) As Object
    Function Change(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' CorrelationCoefficient and Covariance both take two series, OP and CL, and one shared Lag of
    ''' 14.
    ''' </summary>
    Function CorrelationCoefficient(OP As Object, CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function Covariance(OP As Object, CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function CumulativeSum(CL As Object, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' DEMA and TEMA default their Lag to 26 rather than the usual 14.
    ''' </summary>
    Function DEMA(CL As Object, Optional Lag As Integer = 26, Optional Order As Integer = 0) As Object
    Function EaseOfMovement(HG As Object, LW As Object, VL As Object, Optional Lag As Integer = 14, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' Percent is an Integer with default 20, so a fractional percentage does not fit the declared
    ''' type.
    ''' </summary>
    Function Envelope(CL As Object, Optional Lag As Integer = 14, Optional Percent As Integer = 20, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object
    Function ExpMovAvg(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function ExpMovAvgDiff(CL As Object, Optional Lag As Integer = 12, Optional Lag2 As Integer = 26, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' Factor and Factor2 are the only Double parameters in the interface. ExpMovAvgFactor defaults
    ''' its Factor to 0.15, and ExpMovAvgFactorDiff defaults Factor2 to 0.075, half of that.
    ''' </summary>
    Function ExpMovAvgFactor(CL As Object, Optional Factor As Double = 0.15, Optional Order As Integer = 0) As Object
    Function ExpMovAvgFactorDiff(CL As Object, Optional Factor As Double = 0.15, Optional Factor2 As Double = 0.075, Optional Order As Integer = 0) As Object
    Function FosbackUnchangedIssues(OP As Object, HG As Object, LW As Object, Optional Order As Integer = 0) As Object
    Function HighValue(HG As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function HughesBreadthIndex(OP As Object, HG As Object, LW As Object, Optional Order As Integer = 0) As Object
    Function LinearWeightedMovAvg(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function LinearWeightedMovAvgDiff(CL As Object, Optional Lag As Integer = 12, Optional Lag2 As Integer = 26, Optional Order As Integer = 0) As Object
    Function LowValue(LW As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' MACD, like McClellanOscillator, McClellanSumIndex, CumulativeSum and Performance, exposes no
    ''' Lag; a caller can set only Order.
    ''' </summary>
    Function MACD(CL As Object, Optional Order As Integer = 0) As Object
    Function MarketFacilitationIndex(HG As Object, LW As Object, VL As Object, Optional Order As Integer = 0) As Object
    Function McClellanOscillator(CL As Object, Optional Order As Integer = 0) As Object
    Function McClellanSumIndex(CL As Object, Optional Order As Integer = 0) As Object
    Function Mean(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function MedianPrice(HG As Object, LW As Object, Optional Order As Integer = 0) As Object
    Function Momentum(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function MorrisDailyPressure(OP As Object, HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function MovAvg(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function MovAvgDiff(CL As Object, Optional Lag As Integer = 12, Optional Lag2 As Integer = 26, Optional Order As Integer = 0) As Object
    Function NegativeChanges(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function NegativeChangesSum(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' Nicoski has the largest default Lag in the interface, 30.
    ''' </summary>
    Function Nicoski(OP As Object, HG As Object, Optional Lag As Integer = 30, Optional Order As Integer = 0) As Object
    Function OBVOscillator(CL As Object, VL As Object, Optional Lag As Integer = 21, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' OBVwithAverageVolume defaults its Lag to 15, while OBVOscillator and ChaikinMoneyFlow use
    ''' 21.
    ''' </summary>
    Function OBVwithAverageVolume(CL As Object, VL As Object, Optional Lag As Integer = 15, Optional Order As Integer = 0) As Object
    Function OnBalanceVolume(CL As Object, VL As Object, Optional Order As Integer = 0) As Object
    Function PercentChange(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function Performance(CL As Object, Optional Order As Integer = 0) As Object
    Function PositiveChanges(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function PositiveChangesSum(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function PositiveNegativeChangesDiff(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' Here Lag and Lag2 default to 10 and 20, the same pair as PriceOscillatorPointsDiff and both
    ''' VolumeOscillator members.
    ''' </summary>
    Function PriceOscillatorPercentDiff(CL As Object, Optional Lag As Integer = 10, Optional Lag2 As Integer = 20, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object
    Function PriceOscillatorPointsDiff(CL As Object, Optional Lag As Integer = 10, Optional Lag2 As Integer = 20, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object
    Function QstickIndicator(OP As Object, CL As Object, Optional Lag As Integer = 14, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object
    Function RSI(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' Order comes before MinAlert and MaxAlert, which default to 30 and 70. A caller passing
    ''' arguments by position must therefore supply Order before it can set either threshold.
    ''' </summary>
    Function RSIAlert(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0, Optional MinAlert As Integer = 30, Optional MaxAlert As Integer = 70) As Object
    Function StandardDeviation(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' Slowing defaults to 26 and Lag to 12; StochasticOscillatorAlert repeats these defaults.
    ''' </summary>
    Function StochasticOscillator(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 12, Optional Slowing As Integer = 26, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' The thresholds here default to 20 and 80, unlike the 30 and 70 of the RSI alert members.
    ''' </summary>
    Function StochasticOscillatorAlert(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 12, Optional Slowing As Integer = 26, Optional Order As Integer = 0, Optional MinAlert As Integer = 20, Optional MaxAlert As Integer = 80) As Object
    Function SumLag(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function TEMA(CL As Object, Optional Lag As Integer = 26, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' TrueRange, like AccumulationDistribution, TypicalPrice and WeightedClose, names its first
    ''' series HI where other members use HG. TrueRange also takes a VL series.
    ''' </summary>
    Function TrueRange(HI As Object, LW As Object, CL As Object, VL As Object, Optional Order As Integer = 0) As Object
    Function TypicalPrice(HI As Object, LW As Object, CL As Object, Optional Order As Integer = 0) As Object
    Function Variance(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function Volatility(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' VolatilityChaikin has its own second lag, LagROC, which defaults to 12 while Lag defaults to
    ''' 10.
    ''' </summary>
    Function VolatilityChaikin(HG As Object, LW As Object, Optional Lag As Integer = 10, Optional LagROC As Integer = 12, Optional Order As Integer = 0) As Object
    Function VolumeOscillatorPercentDiff(VL As Object, Optional Lag As Integer = 10, Optional Lag2 As Integer = 20, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object
    Function VolumeOscillatorPointsDiff(VL As Object, Optional Lag As Integer = 10, Optional Lag2 As Integer = 20, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object
    Function WeightedClose(HI As Object, LW As Object, CL As Object, Optional Order As Integer = 0) As Object
    Function WilderRSI(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    Function WilderRSIAlert(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0, Optional MinAlert As Integer = 30, Optional MaxAlert As Integer = 70) As Object
    Function WilliamsR(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object
    ''' <summary>
    ''' Both thresholds default to negative values, -80 and -20; as in the other alert members,
    ''' MinAlert is below MaxAlert.
    ''' </summary>
    Function WilliamsRAlert(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0, Optional MinAlert As Integer = -80, Optional MaxAlert As Integer = -20) As Object
End Interface
