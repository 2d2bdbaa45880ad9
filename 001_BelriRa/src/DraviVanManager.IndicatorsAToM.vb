Imports Microsoft.Office.Interop
Imports System.Resources
Imports System.Runtime.CompilerServices
Imports Diagnostics = System.Diagnostics

''' <summary>
''' Main class.
''' </summary>
Partial Public Class DraviVanManager


#Region "TA: Functions. AroonDown"
    ''' <summary>
    '''  Aroon Down
    ''' </summary>
    ''' <param name="LW">Low [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function AroonDown(ByVal LW As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        ' Val starts as Nothing so that every path that never completes a library call returns
        ' Nothing. Those paths are registration failure, a caught exception and, in CCI, the early
        ' exit. Every wrapper below keeps the same shape.
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        ' The registration check sits above Try, so an exception from that check is not caught
        ' here and reaches the caller. An unregistered call returns Nothing with no message box
        ' from this method.
        Try
            ' CLng widens Integer to Long, so this conversion never overflows. Lag is not
            ' range-checked here, so zero or negative values reach the library unchanged, and any
            ' exception it raises ends in the Catch.
            Val = mTA4Net.AroonDown(LW, CLng(Lag))

        Catch ex As Exception
            ' MsgBox is modal, so the calling thread waits until the user closes it, and each
            ' failing call shows its own box. ex.Message is appended straight after the stored
            ' text with no separator added here.
            MsgBox(Errors_Messages.errMessage(102) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        ' This is outside Try so it also runs after a caught exception. Callers get Nothing both
        ' for an unregistered product and for a failed calculation, so they must test for Nothing
        ' before reading the array.
        Return Val

    End Function
#End Region


#Region "TA: Functions. AroonOscillator"
    ''' <summary>
    '''  Aroon Oscillator
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function AroonOscillator(ByVal HLOCV As [Double](,), Optional ByVal Lag As Integer = 14) As [Double]()
        ' This takes the whole HLOCV block rather than a single series. The two-dimensional array
        ' is passed through with no shape or column check here, so a wrong layout only shows up as
        ' a library exception or an odd result.
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            Val = mTA4Net.AroonOscillator(HLOCV, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(103) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. AroonUp"
    ''' <summary>
    '''  Aroon Up
    ''' </summary>
    ''' <param name="HG">High [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function AroonUp(ByVal HG As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' This uses the High series alone, while AroonOscillator takes the full HLOCV block.
            Val = mTA4Net.AroonUp(HG, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(104) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. AverageChanges"
    ''' <summary>
    '''  Average Changes
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function AverageChanges(ByVal CL As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' The Close series and Lag are passed as given. Lag only widens to Long.
            Val = mTA4Net.AverageChanges(CL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(105) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. AverageNegativeChanges"
    ''' <summary>
    '''  Average Negative Changes
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function AverageNegativeChanges(ByVal CL As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' The Close series and Lag are passed as given. Lag only widens to Long.
            Val = mTA4Net.AverageNegativeChanges(CL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(106) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. AverageOfVolumeROC"
    ''' <summary>
    '''  Average Of Volume ROC
    ''' </summary>
    ''' <param name="VL">Volume [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function AverageOfVolumeROC(ByVal VL As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' This takes the Volume series as a one-dimensional array rather than the HLOCV block.
            Val = mTA4Net.AverageOfVolumeROC(VL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(108) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. AveragePositiveChanges"
    ''' <summary>
    '''  Average Positive Changes
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function AveragePositiveChanges(ByVal CL As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' The Close series and Lag are passed as given. Lag only widens to Long.
            Val = mTA4Net.AveragePositiveChanges(CL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(110) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. AverageTrueRange"
    ''' <summary>
    '''  Average True Range
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function AverageTrueRange(ByVal HLOCV As [Double](,), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' The HLOCV block and Lag are passed with no shape check.
            Val = mTA4Net.AverageTrueRange(HLOCV, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(111) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. BalanceOfPower"
    ''' <summary>
    '''  Balance Of Power
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <param name="MovingAverageType">Moving Average Types. Default = SimpleMovingAverage</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function BalanceOfPower(ByVal HLOCV As [Double](,), Optional ByVal MovingAverageType As TA4Net.CTAFunctions.axltaMovingAverageType = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple, Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' The average type comes before Lag both here and in the wrapper's signature.
            ' EaseOfMovement and Envelope put Lag first, so named arguments avoid mixing the two
            ' up.
            Val = mTA4Net.BalanceOfPower(HLOCV, MovingAverageType, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(112) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. BillWilliamsProfitunity"
    ''' <summary>
    '''  Bill Williams Profitunity
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[]. </remarks>
    Public Shared Function BillWilliamsProfitunity(ByVal HLOCV As [Double](,)) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' There is no Lag, so the library gets only the HLOCV block and the result carries no
            ' Lag-driven leading NaN run.
            Val = mTA4Net.BillWilliamsProfitunity(HLOCV)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(103) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. BollingerBand"
    ''' <summary>
    '''  Bollinger Band
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="MovingAverageType">Moving Average Types. Default = SimpleMovingAverage</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=14</param>
    ''' <param name="Deviation"> Default=7</param>
    ''' <returns>Double[] Upper,Middle,Lower . Height=3*size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function BollingerBand(ByVal CL As [Double](), Optional ByVal MovingAverageType As TA4Net.CTAFunctions.axltaMovingAverageType = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple, Optional ByVal Lag As Integer = 14, Optional ByVal Deviation As Integer = 7) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' The library takes Lag, Deviation and then the average type, but this wrapper
            ' declares the type first. Keep this mapping when reordering either side, because Lag,
            ' Deviation and the type values all convert to numbers and a swap could go unnoticed.
            ' Deviation is declared Integer, so only whole deviations can be requested here, and
            ' CLng only widens it.
            Val = mTA4Net.BollingerBand(CL, CLng(Lag), CLng(Deviation), MovingAverageType)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(113) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. BollingerBandPercent"
    ''' <summary>
    '''  Bollinger Band Percent
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=14</param>
    ''' <param name="Deviation"> Default=7</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function BollingerBandPercent(ByVal CL As [Double](), Optional ByVal Lag As Integer = 14, Optional ByVal Deviation As Integer = 7) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' Lag goes before Deviation, the same order as the parameters. No average type
            ' parameter is offered, unlike BollingerBand.
            Val = mTA4Net.BollingerBandPercent(CL, CLng(Lag), CLng(Deviation))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(114) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. BollingerBandWidth"
    ''' <summary>
    '''  Bollinger Band Width
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=14</param>
    ''' <param name="Deviation"> Default=7</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function BollingerBandWidth(ByVal CL As [Double](), Optional ByVal Lag As Integer = 14, Optional ByVal Deviation As Integer = 7) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' Lag goes before Deviation, the same order as the parameters. No average type
            ' parameter is offered, unlike BollingerBand.
            Val = mTA4Net.BollingerBandWidth(CL, CLng(Lag), CLng(Deviation))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(115) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. BreadthAdvanceDecline"
    ''' <summary>
    '''  Breadth Advance Decline
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function BreadthAdvanceDecline(ByVal HLOCV As [Double](,), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' The HLOCV block and Lag are passed with no shape check.
            Val = mTA4Net.BreadthAdvanceDecline(HLOCV, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(116) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. CCI"
    ''' <summary>
    '''  Commodity Channel Indexy
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <param name="MovingAverageType">Moving Average Types. Default = EMA</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function CCI(ByVal HLOCV As [Double](,), Optional ByVal MovingAverageType As TA4Net.CTAFunctions.axltaMovingAverageType = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovExponential, Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' The type goes before Lag here, the same order as the wrapper's own parameters.
            Val = mTA4Net.CCI(HLOCV, MovingAverageType, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(118) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. ChaikinADOscillator"
    ''' <summary>
    '''  Chaikin A/D Oscillator
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <param name="Lag1">Lag Time period range (number of periods). Default=12</param>
    ''' <param name="Lag2">Lag Time period range (number of periods). Default=26</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag1, Lag2 will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function ChaikinADOscillator(ByVal HLOCV As [Double](,), Optional ByVal Lag1 As Integer = 12, Optional ByVal Lag2 As Integer = 26) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' Lag1 and Lag2 are not compared with each other here. The library receives them
            ' exactly as given, 12 and then 26 by default.
            Val = mTA4Net.ChaikinADOscillator(HLOCV, CLng(Lag1), CLng(Lag2))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(120) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. ChaikinMoneyFlow"
    ''' <summary>
    '''  Chaikin Money Flow
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function ChaikinMoneyFlow(ByVal HLOCV As [Double](,), Optional ByVal Lag As Integer = 21) As [Double]()
        ' Unlike most wrappers here, the default Lag is 21 rather than 14.
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            Val = mTA4Net.ChaikinMoneyFlow(HLOCV, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(121) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. Change"
    ''' <summary>
    '''  Change
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function Change(ByVal CL As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' The Close series and Lag are passed as given. Lag only widens to Long.
            Val = mTA4Net.Change(CL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(123) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. CorrelationCoefficient"
    ''' <summary>
    '''  Correlation Coefficient
    ''' </summary>
    ''' <param name="OP">OP [] Time series</param>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function CorrelationCoefficient(ByVal OP As [Double](), ByVal CL As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' OP goes first and CL second. Their lengths are not compared here, so any mismatch is
            ' left to the library.
            Val = mTA4Net.CorrelationCoefficient(OP, CL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(124) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. Covariance"
    ''' <summary>
    '''  Covariance
    ''' </summary>
    ''' <param name="OP">OP [] Time series</param>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function Covariance(ByVal OP As [Double](), ByVal CL As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' The argument order matches CorrelationCoefficient, OP and then CL, and no length
            ' check is made before the call.
            Val = mTA4Net.Covariance(OP, CL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(125) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. CumulativeSum"
    ''' <summary>
    '''  Cumulative Sum
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[].</remarks>
    Public Shared Function CumulativeSum(ByVal CL As [Double]()) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' There is no Lag, so only the series is passed and no window parameter reaches the
            ' library.
            Val = mTA4Net.CumulativeSum(CL)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(126) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. DEMA"
    ''' <summary>
    '''  Double Exponential Moving average
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=26</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function DEMA(ByVal CL As [Double](), Optional ByVal Lag As Integer = 26) As [Double]()
        ' The default Lag is 26 here, not the 14 used by ExpMovAvg and MovAvg.
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            Val = mTA4Net.DEMA(CL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(127) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. EaseOfMovement"
    ''' <summary>
    '''  Ease Of Movement
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods)</param>
    ''' <param name="MovingAverageType">Moving Average Types. Default = SimpleMovingAverage</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function EaseOfMovement(ByVal HLOCV As [Double](,), Optional ByVal Lag As Integer = 14, Optional ByVal MovingAverageType As TA4Net.CTAFunctions.axltaMovingAverageType = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' Lag comes before the type here, matching this wrapper's own parameter order.
            ' BalanceOfPower uses the opposite order.
            Val = mTA4Net.EaseOfMovement(HLOCV, CLng(Lag), MovingAverageType)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(128) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. Envelope"
    ''' <summary>
    '''  Envelope
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=14</param>
    ''' <param name="Percent">percent. Default=20</param>
    ''' <param name="MovingAverageType">Moving Average Types. Dafault = SimpleMovingAverage</param>
    ''' <returns>Double[] Upper,Lower . Height=2*size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function Envelope(ByVal CL As [Double](), Optional ByVal Lag As Integer = 14, Optional ByVal Percent As Integer = 20, Optional ByVal MovingAverageType As TA4Net.CTAFunctions.axltaMovingAverageType = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' Percent is declared Integer and converted with CDbl, so the library always receives
            ' a whole-number Double. For example, the default 20 arrives as 20.0, and fractional
            ' percentages cannot be requested through this wrapper.
            Val = mTA4Net.Envelope(CL, CLng(Lag), CDbl(Percent), MovingAverageType)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(129) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. ExpMovAvg"
    ''' <summary>
    '''  Exponential Moving Average
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=14</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function ExpMovAvg(ByVal CL As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' The Close series and Lag are passed as given. Lag only widens to Long.
            Val = mTA4Net.ExpMovAvg(CL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(130) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. ExpMovAvgDiff"
    ''' <summary>
    '''  Exponential Moving Average Difference
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag1">Lag1 Time period range (number of periods). Default=12</param>
    ''' <param name="Lag2">Lag2 Time period range (number of periods). Default=26</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[], Lag1,Lag2 will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function ExpMovAvgDiff(ByVal CL As [Double](), Optional ByVal Lag1 As Integer = 12, Optional ByVal Lag2 As Integer = 26) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' Lag1 and Lag2 reach the library in declared order, 12 and 26 by default, with no
            ' comparison between them.
            Val = mTA4Net.ExpMovAvgDiff(CL, CLng(Lag1), CLng(Lag2))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(131) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. ExpMovAvgFactor"
    ''' <summary>
    '''  Exponential Moving Average Factor
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Factor">The smother factor (alfa). Default=0.15</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[]. </remarks>
    Public Shared Function ExpMovAvgFactor(ByVal CL As [Double](), Optional ByVal Factor As Double = 0.15) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' Factor passes through unchanged as a Double. No range check is made here, so values
            ' of zero, one or outside that interval reach the library as given.
            Val = mTA4Net.ExpMovAvgFactor(CL, Factor)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(132) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. ExpMovAvgFactorDiff"
    ''' <summary>
    '''  Exponential Moving Average Factor Diff
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Factor">The smother factor (alfa). Default=0.15</param>
    ''' <param name="Factor2">The smother factor2 (alfa2) in difference periods. Default=0.075</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[].</remarks>
    Public Shared Function ExpMovAvgFactorDiff(ByVal CL As [Double](), Optional ByVal Factor As Double = 0.15, Optional ByVal Factor2 As Double = 0.075) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' Factor is passed before Factor2, with defaults 0.15 and 0.075. Neither is
            ' range-checked before the call.
            Val = mTA4Net.ExpMovAvgFactorDiff(CL, Factor, Factor2)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(133) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. FosbackUnchangedIssues"
    ''' <summary>
    '''  Fosback Unchanged Issues
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[].</remarks>
    Public Shared Function FosbackUnchangedIssues(ByVal HLOCV As [Double](,)) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' Only the HLOCV block is passed, with no period parameter.
            Val = mTA4Net.FosbackUnchangedIssues(HLOCV)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(105) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. HighValue"
    ''' <summary>
    '''  High Value
    ''' </summary>
    ''' <param name="HG">High [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=14</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[]. Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function HighValue(ByVal HG As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing
        Try
            ' This uses the High series alone, and Lag passes through unchanged apart from
            ' widening.
            Val = mTA4Net.HighValue(HG, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(135) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. HughesBreadthIndex"
    ''' <summary>
    '''  Hughes Breadth Index
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[]. </remarks>
    Public Shared Function HughesBreadthIndex(ByVal HLOCV As [Double](,)) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing
        Try
            ' Only the HLOCV block is passed, with no period parameter.
            Val = mTA4Net.HughesBreadthIndex(HLOCV)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(136) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. LinearWeightedMovAvg"
    ''' <summary>
    '''  Line Weighted Moving Average
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=14</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[]. Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function LinearWeightedMovAvg(ByVal CL As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' The library member is named LineWeightedMovAvg, not LinearWeightedMovAvg. Renaming
            ' this wrapper does not change which library member is called.
            Val = mTA4Net.LineWeightedMovAvg(CL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(135) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. LinearWeightedMovAvgDiff"
    ''' <summary>
    '''  Line Weighted Moving Average Diff
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag1">Lag1 Time period range (number of periods). Default=12</param>
    ''' <param name="Lag2">Lag2 Time period range (number of periods). Default=26</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[]. Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function LinearWeightedMovAvgDiff(ByVal CL As [Double](), Optional ByVal Lag1 As Integer = 12, Optional ByVal Lag2 As Integer = 26) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing

        Try
            ' This calls LineWeightedMovAvgDiff under the library's own name. Lag1 and Lag2 go in
            ' the order declared, 12 and 26 by default.
            Val = mTA4Net.LineWeightedMovAvgDiff(CL, CLng(Lag1), CLng(Lag2))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(135) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. LowValue"
    ''' <summary>
    '''  Low Value
    ''' </summary>
    ''' <param name="LW">Low [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=14</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[]. Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function LowValue(ByVal LW As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing
        Try
            ' This uses the Low series alone, and Lag passes through unchanged apart from
            ' widening.
            Val = mTA4Net.LowValue(LW, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(135) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. MACD"
    ''' <summary>
    '''  Moving Average Convergence Divergence
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag1">Lag1 Time period range (number of periods). Default=12</param>
    ''' <param name="Lag2">Lag2 Time period range (number of periods). Default=26</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[]. Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function MACD(ByVal CL As [Double](), Optional ByVal Lag1 As Integer = 12, Optional ByVal Lag2 As Integer = 26) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing
        Try
            ' Lag1 and Lag2 are passed as given, 12 and 26 by default. Only these two periods are
            ' passed, so no signal period or average type can be chosen through this wrapper.
            Val = mTA4Net.MACD(CL, CLng(Lag1), CLng(Lag2))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(135) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. MarketFacilitationIndex"
    ''' <summary>
    '''  Market Facilitation Index
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[].</remarks>
    Public Shared Function MarketFacilitationIndex(ByVal HLOCV As [Double](,)) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing
        Try
            ' Only the HLOCV block is passed. Its shape is not checked before the call.
            Val = mTA4Net.MarketFacilitationIndex(HLOCV)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(135) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. McClellanOscillator"
    ''' <summary>
    '''  McClellan Oscillator
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[].</remarks>
    Public Shared Function McClellanOscillator(ByVal CL As [Double]()) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing
        Try
            ' Only the series is passed, with no period parameter, so any window used is the
            ' library's own.
            Val = mTA4Net.McClellanOscillator(CL)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(137) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. McClellanSumIndex"
    ''' <summary>
    '''  McClellan Sum Index
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[].</remarks>
    Public Shared Function McClellanSumIndex(ByVal CL As [Double]()) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing
        Try
            ' Only the series is passed, with no period parameter, so any window used is the
            ' library's own.
            Val = mTA4Net.McClellanSumIndex(CL)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(138) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. Mean"
    ''' <summary>
    '''  Mean
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=14</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[]. Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function Mean(ByVal CL As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing
        Try
            ' The Close series and Lag are passed as given. Lag only widens to Long.
            Val = mTA4Net.Mean(CL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(139) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. MedianPrice"
    ''' <summary>
    '''  Median Price
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[].</remarks>
    Public Shared Function MedianPrice(ByVal HLOCV As [Double](,)) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing
        Try
            ' Only the HLOCV block is passed. Its shape is not checked before the call.
            Val = mTA4Net.MedianPrice(HLOCV)

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(140) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. Momentum"
    ''' <summary>
    '''  Momentum
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=14</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[]. Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function Momentum(ByVal CL As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing
        Try
            ' The Close series and Lag are passed as given. Lag only widens to Long.
            Val = mTA4Net.Momentum(CL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(141) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. MorrisDailyPressure"
    ''' <summary>
    '''  Morris Daily Pressure
    ''' </summary>
    ''' <param name="HLOCV">High, Low, Open, Close, and Volume [][] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=10</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[]. Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function MorrisDailyPressure(ByVal HLOCV As [Double](,), Optional ByVal Lag As Integer = 10) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing
        Try
            ' The default Lag is 10 here, not 14.
            Val = mTA4Net.MorrisDailyPressure(HLOCV, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(142) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


#Region "TA: Functions. MovAvg"
    ''' <summary>
    '''  Moving Average
    ''' </summary>
    ''' <param name="CL">Close [] Time series</param>
    ''' <param name="Lag">Lag Time period range (number of periods). Default=14</param>
    ''' <returns>Double[], height=size of input array</returns>
    ''' <remarks>New function from version 6.5.5.TA4Net library. Returns Double[]. Lag will set the array leading NO DATA (double.Nan) values.</remarks>
    Public Shared Function MovAvg(ByVal CL As [Double](), Optional ByVal Lag As Integer = 14) As [Double]()
        Dim Val As [Double]() = Nothing
        '--- check for registered object if not registered we are stop.
        If FreeVersionExpired() Then Return Nothing
        Try
            ' This calls MovAvg with the series and Lag only. No average type parameter is
            ' offered, unlike BalanceOfPower or Envelope.
            Val = mTA4Net.MovAvg(CL, CLng(Lag))

        Catch ex As Exception
            MsgBox(Errors_Messages.errMessage(143) & ex.Message, MsgBoxStyle.Critical, Errors_Messages.errTitle(102))
        End Try
        Return Val

    End Function
#End Region


End Class
