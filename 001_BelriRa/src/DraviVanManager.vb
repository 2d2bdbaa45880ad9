' Holds the program's shared UI texts and lists in static fields and drives its dialogs.
' LoadAllConstantLanguage fills the error texts, group names, colour names and option lists, then
' calls LoadAllConstantCommentLanguage for the indicator descriptions and function names.
' RunRegistration, RunManager, RunSettings and RunGroupFunctions each reload these texts first, so
' no text field should be read before one of them or LoadAllConstantLanguage has run. RunManager
' and RunGroupFunctions check the licence state through EncryptData.cReg, collect price-range
' addresses from FindPriceRanges, pass them to a modal form, and finish with RunAutoupdate.
' LoadComboBox and LoadListBox copy the non-empty entries of these arrays into controls.
Imports EncryptData
Imports AboutLibrary
Imports RegistrationForm
Imports System.Globalization

Imports System.ComponentModel


Partial Public Class DraviVanManager

#Region "Declarations"

    ''' <summary>
    ''' Used as the title text of both registration forms and as the caption of the message box that
    ''' RunGroupFunctions shows when required ranges are missing.
    ''' </summary>
    Public Const TitleProject As String = "DraviVan"

    ''' <summary>
    ''' Created once, when the class is first used, from the same string passed twice. Because the
    ''' field is Shared, every caller that reads DraviVanManager.mTA4Net works with this one object.
    ''' </summary>
    Public Shared mTA4Net As New TA4Net.CTAFunctions("grDraviVan", "grDraviVan")
    'Define variable language
    Public Shared TextErrorField As String = Nothing
    ''' <summary>
    ''' Like the other text fields here, this stays Nothing until LoadAllConstantLanguage assigns
    ''' it. A form that reads it first would display nothing or pass Nothing along.
    ''' </summary>
    Public Shared TextFileNotFound As String = Nothing
    ''' <summary>
    ''' Passed to both registration forms together with TextErrorField and TextRegistrationError, so
    ''' those forms show messages in the language loaded last.
    ''' </summary>
    Public Shared TextRegistrationsuccessfull As String = Nothing
    Public Shared TextRegistrationError As String = Nothing
    ''' <summary>
    ''' Joined with a space and cReg.RegisteredName when RunRegistration fills the information form
    ''' for a product that is already registered.
    ''' </summary>
    Public Shared TextRegisteredTo As String = Nothing
    ''' <summary>
    ''' Set to a fixed literal rather than read through ProcessUICult, so it is the same in every
    ''' culture. It is joined with a space and the registered e-mail.
    ''' </summary>
    Public Shared TextRegisteredEMail As String = Nothing
    Public Shared TextErrorAddress As String = Nothing
    Public Shared TextEmptyAddress As String = Nothing
    ''' <summary>
    ''' Shown when RestDays is zero or less, just before RunRegistration opens.
    ''' </summary>
    Public Shared TextTrialExpired As String = Nothing
    ''' <summary>
    ''' RestDays is appended directly after this text. For example, with 12 days left the message
    ''' box shows this text followed by 12.
    ''' </summary>
    Public Shared TextTrialPeriod As String = Nothing
    Public Shared TextErrorMinMaxValues As String = Nothing
    Public Shared TextErrorRunGroupFunctions As String = Nothing

    ''' <summary>
    ''' No assignment to this field appears in LoadAllConstantLanguage, so it keeps whatever value
    ''' other code gives it.
    ''' </summary>
    Public Shared ErrorNotNumericAddress As String = Nothing
    ''' <summary>
    ''' Filled from key 80 of ProcessUICult.
    ''' </summary>
    Public Shared TextErrorDataValue As String = Nothing

    ''' <summary>
    ''' The nine group-name fields are copied into ArrayGroupFunctions in a fixed order, and entry 0
    ''' is the all-groups text.
    ''' </summary>
    Public Shared textGroupTA_AllFunctions As String = Nothing
    Public Shared textGroupTA_TrendIndicators As String = Nothing
    Public Shared textGroupTA_VolatilityIndicators As String = Nothing
    Public Shared textGroupTA_MomentumIndicators As String = Nothing
    Public Shared textGroupTA_MarketStrengthIndicators As String = Nothing
    Public Shared textGroupTA_SupportandResistanceIndicators As String = Nothing
    Public Shared textGroupTA_BasicFunctions As String = Nothing
    Public Shared textGroupTA_StatisticalFunctions As String = Nothing
    Public Shared textGroupTA_AlertFunctions As String = Nothing
    ''' <summary>
    ''' These three arrays get fixed lists of 3, 2 and 2 entries in LoadAllConstantLanguage. Only
    ''' the ArrayOrder entries go through ProcessUICult.
    ''' </summary>
    Public Shared ArrayAlertFunctions() As String = Nothing
    Public Shared ArrayTypeOutput() As String = Nothing
    Public Shared ArrayOrder() As String = Nothing

    ''' <summary>
    ''' Built from two ProcessUICult strings, keys 81 and 82, joined by a single space.
    ''' </summary>
    Public Shared textErrorAlignmentOfRange As String = Nothing

    ''' <summary>
    ''' Nine entries after LoadAllConstantLanguage runs, and Nothing before that.
    ''' </summary>
    Public Shared ArrayGroupFunctions() As String
    ''' <summary>
    ''' Rebuilt from the keyFunctions member names each time LoadAllConstantCommentLanguage runs, so
    ''' it has exactly one entry per member of that enum.
    ''' </summary>
    Public Shared ArrayFunctions() As String
    ''' <summary>
    ''' 81 entries: 59 indicator descriptions followed by 22 empty Extra entries. All of them are
    ''' rebuilt on every call to LoadAllConstantCommentLanguage.
    ''' </summary>
    Public Shared ArrayComments() As String

    ''' <summary>
    ''' The comment_ fields are private, so other code can reach these texts only through
    ''' ArrayComments.
    ''' </summary>
    Private Shared comment_AccumulationDistributionLine As String = Nothing
    Private Shared comment_AdvanceDeclineLine As String = Nothing
    Private Shared comment_AverageDirectionalIndex As String = Nothing
    Private Shared comment_AverageDirectionalMovementRating As String = Nothing
    Private Shared comment_AverageDirectionalMovementRatingRating As String = Nothing
    Private Shared comment_ChaikinMoneyFlow As String = Nothing
    Private Shared comment_ChaikinOscillator As String = Nothing
    Private Shared comment_ClassisPivot As String = Nothing
    Private Shared comment_ClosePrice As String = Nothing
    Private Shared comment_CommodityChannelIndex As String = Nothing
    Private Shared comment_ConsecutiveDownCloses As String = Nothing
    Private Shared comment_ConsecutiveUpCloses As String = Nothing
    Private Shared comment_Custom1 As String = Nothing
    Private Shared comment_Custom2 As String = Nothing
    Private Shared comment_DetrendedPriceOscillator As String = Nothing
    Private Shared comment_DirectionalIndicatorMinus As String = Nothing
    Private Shared comment_DirectionalIndicatorPlus As String = Nothing
    Private Shared comment_DirectionalMovementMinus As String = Nothing
    Private Shared comment_DirectionalMovementPlus As String = Nothing
    Private Shared comment_DoubleExponentialMovingAverage As String = Nothing
    Private Shared comment_DVI As String = Nothing
    Private Shared comment_ExponentialMovingAverage As String = Nothing
    Private Shared comment_ExponentialMovingAverageRibbon As String = Nothing
    Private Shared comment_FibonacciPivot As String = Nothing
    Private Shared comment_HeikenAshi As String = Nothing
    Private Shared comment_HighPrice As String = Nothing
    Private Shared comment_HLCAPrice As String = Nothing
    Private Shared comment_LinearRegression As String = Nothing
    Private Shared comment_LinearRegressionCurve As String = Nothing
    Private Shared comment_LowPrice As String = Nothing
    Private Shared comment_OBV As String = Nothing
    Private Shared comment_OnBalanceVolumeMovingAverage As String = Nothing
    Private Shared comment_OHLCAPrice As String = Nothing
    Private Shared comment_OpenHighLowClose As String = Nothing
    Private Shared comment_OpenInterest As String = Nothing
    Private Shared comment_OpenPrice As String = Nothing
    Private Shared comment_PriceChannel As String = Nothing
    Private Shared comment_PriceandMovingAverage As String = Nothing
    Private Shared comment_PriceVolumeTrend As String = Nothing
    Private Shared comment_RateofChange As String = Nothing
    Private Shared comment_ReturnOnInvestment As String = Nothing
    Private Shared comment_Reversepoint As String = Nothing
    Private Shared comment_RelativeStrengthIndex As String = Nothing
    Private Shared comment_StandartDeviation As String = Nothing
    Private Shared comment_ParabolicSAR As String = Nothing
    Private Shared comment_ParabolicSARExtendedParameters As String = Nothing
    Private Shared comment_Stochastic As String = Nothing
    Private Shared comment_StochRSI As String = Nothing
    Private Shared comment_SupportandResistance As String = Nothing
    Private Shared comment_Swing As String = Nothing
    Private Shared comment_TripleExponentiallyMovingAverage As String = Nothing
    Private Shared comment_TripleExponentiallyMovingAverageOscillator As String = Nothing
    Private Shared comment_Ulcer As String = Nothing
    Private Shared comment_Volatility As String = Nothing
    Private Shared comment_Volume As String = Nothing
    Private Shared comment_Vortex As String = Nothing
    Private Shared comment_WilliamsAccumulationDistribution As String = Nothing
    Private Shared comment_WilliamsR As String = Nothing
    Private Shared comment_WeightedClose As String = Nothing
    ''' <summary>
    ''' The Extra fields are set to empty strings, so the last 22 ArrayComments entries are empty.
    ''' LoadComboBox and LoadListBox skip empty entries.
    ''' </summary>
    Private Shared comment_Extra01 As String = Nothing
    Private Shared comment_Extra02 As String = Nothing
    Private Shared comment_Extra03 As String = Nothing
    Private Shared comment_Extra04 As String = Nothing
    Private Shared comment_Extra05 As String = Nothing
    Private Shared comment_Extra06 As String = Nothing
    Private Shared comment_Extra07 As String = Nothing
    Private Shared comment_Extra08 As String = Nothing
    Private Shared comment_Extra09 As String = Nothing
    Private Shared comment_Extra10 As String = Nothing
    Private Shared comment_Extra11 As String = Nothing
    Private Shared comment_Extra12 As String = Nothing
    Private Shared comment_Extra13 As String = Nothing
    Private Shared comment_Extra14 As String = Nothing
    Private Shared comment_Extra15 As String = Nothing
    Private Shared comment_Extra16 As String = Nothing
    Private Shared comment_Extra17 As String = Nothing
    Private Shared comment_Extra18 As String = Nothing
    Private Shared comment_Extra19 As String = Nothing
    Private Shared comment_Extra20 As String = Nothing
    Private Shared comment_Extra21 As String = Nothing
    Private Shared comment_Extra22 As String = Nothing

    ''' <summary>
    ''' The four output-range error texts come from keys 93 to 96. Each states how many output
    ''' columns the matching function needs.
    ''' </summary>
    Public Shared textErrorOutputArrayLessLag As String = Nothing
    Public Shared textErrorOutputArrayMin As String = Nothing
    Public Shared textErrorOutputArrayLagLag2 As String = Nothing
    Public Shared textErrorOutputArrayTEMA As String = Nothing
    ''' <summary>
    ''' Set when the type is initialised and never touched by LoadAllConstantLanguage, so it can be
    ''' read before any language load. It holds three fixed strings, each ending in a semicolon.
    ''' </summary>
    Public Shared ArrayTypeMethod() As String = New String() {"EMA(High)-EMA(Low);",
                                                       "Sum(High-Low);",
                                                       "EMA(Volu);"}

    'Define variable Bill Williams standart. Group Profitunity 
    Public Shared textBillWilliamsProfitunity_Green As String = Nothing
    ''' <summary>
    ''' Fade, Fake and Squat get fixed literals that do not change with the culture. Green reuses
    ''' ProcessUICult key 87, the same key as TableStillGreen.
    ''' </summary>
    Public Shared textBillWilliamsProfitunity_Fade As String = Nothing
    Public Shared textBillWilliamsProfitunity_Fake As String = Nothing
    Public Shared textBillWilliamsProfitunity_Squat As String = Nothing

    'Define array table still
    Public Shared ArrayTableStill() As String
    'Define variable coloring table still
    Public Shared TableStillBlue = Nothing
    ''' <summary>
    ''' These four fields have no As clause, so they are typed Object. Their String values are
    ''' converted back to String when LoadAllConstantLanguage places them in ArrayTableStill.
    ''' </summary>
    Public Shared TableStillGreen = Nothing
    Public Shared TableStillYellow = Nothing
    Public Shared TableStillNone = Nothing


    ''' <summary>
    ''' Assigned only by the second constructor. Because it is Shared, the value from the last
    ''' instance built with a culture applies to everyone.
    ''' </summary>
    Public Shared Property GlobalLanguage As CultureInfo
    ''' <summary>
    ''' Must be set before any Run method is used. Each EncryptData.cReg is built from it, and
    ''' RunAutoupdate uses it in the version page address, the product name and the registry subkey.
    ''' </summary>
    Public Shared Property GroupNameProduct As String
    ''' <summary>
    ''' Copied into cReg.GroupProduct before IsRegistered is read, and handed to both registration
    ''' forms.
    ''' </summary>
    Public Shared Property GroupProduct As Int64
    ''' <summary>
    ''' Passed with GroupNameProduct to every EncryptData.cReg built here, and to both registration
    ''' forms.
    ''' </summary>
    Private Shared secredIDstring As String = "YOUR_SECRET_ID"

    ''' <summary>
    ''' RunManager sets this to None before each dialog and reads it again after the dialog closes.
    ''' Whatever value is left here when the dialog closes chooses the next form or ends the loop.
    ''' </summary>
    Public Shared Property NumberShowView As axlEnums.EnumFormMatch
    Public Shared Property CurrentFunction As axlEnums.keyFunctions
#End Region

    ''' <summary>
    ''' Leaves all shared state untouched. Instances exist only to call RunManager, RunSettings,
    ''' RunAutoupdate and RunGroupFunctions.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Although declared ByRef, the argument is only read. Its reference is copied into the shared
    ''' GlobalLanguage, which replaces any earlier value for all instances.
    ''' </summary>
    Public Sub New(ByRef globalLanguage As CultureInfo)
        DraviVanManager.GlobalLanguage = globalLanguage
    End Sub
    ''' <summary>
    ''' Shows one of two modal forms, chosen by the licence state: an entry form when the product is
    ''' not registered, or an information form with the holder's name, e-mail and modules when it
    ''' is.
    ''' </summary>
    Public Shared Sub RunRegistration()
        ' Reloaded here because the forms below receive text fields, and this method can also be
        ' called on its own or from the expired-trial branches.
        LoadAllConstantLanguage()
        Dim mrc As New EncryptData.cReg(GroupNameProduct, secredIDstring)
        mrc.GroupProduct = GroupProduct
        Dim registered As Boolean = mrc.IsRegistered
        ' Both branches hand over the same product name, group, id and message texts. Only the
        ' information form also gets the registration details read from mrc.
        If registered = False Then
            Dim frm As New RegistrationForm.RegistrationForm
            With frm
                .GroupNameProduct = GroupNameProduct
                .GroupProduct = GroupProduct
                .secredIDstring = secredIDstring
                .TextErrorField = TextErrorField
                .TextRegistrationError = TextRegistrationError
                .TextRegistrationSuccessfull = TextRegistrationsuccessfull
                .TextTitleProject = TitleProject
            End With
            ' ShowDialog blocks until the user closes the form. Setting frm to Nothing afterwards
            ' only clears the local reference.
            frm.ShowDialog()
            frm = Nothing
        Else
            Dim frm As New RegistrationForm.RegistrationInfoForm
            With frm
                .GroupNameProduct = GroupNameProduct
                .GroupProduct = GroupProduct
                .secredIDstring = secredIDstring
                .TextErrorField = TextErrorField
                .TextRegistrationError = TextRegistrationError
                .TextRegistrationSuccessfull = TextRegistrationsuccessfull
                .TextTitleProject = TitleProject

                ' A single space is inserted between the label and the registered name, and
                ' between the e-mail label and the address on the next line.
                .TextRegisteredTo = TextRegisteredTo & " " & mrc.RegisteredName
                .TextEmail = TextRegisteredEMail & " " & mrc.RegisteredEmail
                ' The module list comes straight from cReg; this code does not format or filter
                ' it.
                .TextIncludedModules = mrc.ShowRegistrationInformationGroupProduct
            End With
            frm.ShowDialog()
            frm = Nothing
        End If
        mrc = Nothing
    End Sub
    ''' <summary>
    ''' Builds ArrayComments from fixed English text and ArrayFunctions from the key names; nothing here goes through
    ''' ProcessUICult. It runs at the end of LoadAllConstantLanguage and may also be called on its
    ''' own.
    ''' </summary>
    Public Shared Sub LoadAllConstantCommentLanguage()

        ' Each description is a literal whose lines are joined with vbCrLf. A doubled vbCrLf
        ' leaves an empty line between the heading and the body when the text is displayed.
        comment_AccumulationDistributionLine = "Accumulation Distribution Line -> ADL" & vbCrLf & vbCrLf & _
                                                               "is a volume based indicator designed to measure the cumulative flow of money into and out of a security." & vbCrLf & _
                                                               "Money flowing into the security as indicated by a rising ADL, is an indication the security is trending up and vice versa." & vbCrLf & vbCrLf & _
                                                               "Divergence between ADL and price can be used to profit off of trend reversals." & vbCrLf & vbCrLf
        ' Some entries are only a one-line title with no body text.
        comment_AdvanceDeclineLine = "Advance Decline Line"

        comment_AverageDirectionalIndex = "Average Directional Movement Rating -> ADX" & vbCrLf & vbCrLf & _
                                                                "is a smoothed values of DX." & vbCrLf & vbCrLf & _
                                                                "DX is a measurement of momentum and provides a value for the positive momentum" & vbCrLf & _
                                                                "or the negative momentum of price for a particular time period." & vbCrLf & vbCrLf & _
                                                                "Readings above 25 indicate the trend may be strong."

        comment_AverageDirectionalMovementRating = "Average Directional Movement -> ADX" & vbCrLf & vbCrLf & _
                                                                "ADX measures trend strength regardless of trend direction, trend strength shows it is" & vbCrLf & _
                                                                "directional and Readings above 25 indicate the trend may be strong."

        comment_AverageDirectionalMovementRatingRating = "Average Directional Movement -> ADXR" & vbCrLf & vbCrLf & _
                                                                "ADXR is simply the average of ADX for two points in time. ADXR attempts to stabilize the" & vbCrLf & _
                                                                "ADX by taking the average, with the idea that it will assist in reduction of false signals" & vbCrLf & _
                                                                "caused by an overbinding upon current information which can occur when using ADX."

        comment_ChaikinMoneyFlow = "Chaikin Money Flow" & vbCrLf & vbCrLf & _
                                                             "measures of the amount of Money Flow Volume over a specific period" & vbCrLf & _
                                                             "Chaikin Oscillator -> CO" & vbCrLf & vbCrLf & _
                                                             "The Chaikin oscillator gives an indication of market momentum." & vbCrLf & _
                                                             "It is calculated by subtracting a 10-period exponential moving average of the Accumulation Distribution Line (ADL) " & vbCrLf & _
                                                             "from a 3-period exponential moving average of the ADL."

        comment_ChaikinOscillator = "Chaikin Oscillator." & vbCrLf & _
                                                             "It is calculated by subtracting a 10-period exponential moving average of the Accumulation Distribution Line (ADL) " & vbCrLf & _
                                                             "from a 3-period exponential moving average of the ADL."

        comment_ClassisPivot = "Classic Pivot." & vbCrLf & _
                                                         "The pivot point is a support or resistance level." & vbCrLf & _
                                                         "Support is the line that the price will not fall below." & vbCrLf & _
                                                         "Resistance is a perceived ceiling that the price will not move above."

        comment_ClosePrice = "Fixing Price, Closing Price or Close Price." & vbCrLf & _
                                                                "Closing Price -> Close" & vbCrLf & vbCrLf & _
                                                                "is the closing price in that period. The closing price is the most important" & vbCrLf & _
                                                                "price, as this is what is used to value a security for the period of time." & vbCrLf & _
                                                                "If daily pricing is used it is used to value an investor portfolio each night."

        comment_CommodityChannelIndex = "Commodity Channel Index > -> CCI" & vbCrLf & vbCrLf & _
                                                        "is an oscillator that measures the level at which a security is overbought or oversold." & vbCrLf & _
                                                        "This level should be obvious on the chart with the price hitting the top or bottom of the channel." & vbCrLf & _
                                                        "Readings above 100 are an indication that price is near the top of its band. Readings below" & vbCrLf & _
                                                        "-200 indicate prices are near the bottom of its band."

        comment_ConsecutiveDownCloses = "Consecutive Down Closes" & vbCrLf & _
                                                               "Counts how many days in a row that the closing price is below the previous days closing price"

        comment_ConsecutiveUpCloses = "Consecutive Up Closes" & vbCrLf & _
                                                                "Counts how many days in a row that the closing price is above the previous days closing price"
        comment_Custom1 = "Custom1" & vbCrLf & _
                                          "Description"
        comment_Custom2 = "Custom2" & vbCrLf & _
                                          "Description"
        comment_DetrendedPriceOscillator = "Detrended Price Oscillator"

        comment_DirectionalIndicatorMinus = "Directional Indicator» -DI -> RDI" & vbCrLf & vbCrLf & _
                                        "Positive and negative versions of the Directional Indicators (DI+, DI-, RDI+, and RDI-) help" & vbCrLf & _
                                        "you determine how the market is trending. These indicators are relative measurements of the " & vbCrLf & _
                                        "trendiness of the market."

        comment_DirectionalIndicatorPlus = "Directional Indicator» +DI -> RDI" & vbCrLf & vbCrLf & _
                                                    "Positive and negative versions of the Directional Indicators (DI+, DI-, RDI+, and RDI-) help" & vbCrLf & _
                                                    "you determine how the market is trending. These indicators are relative measurements of the " & vbCrLf & _
                                                    "trendiness of the market."

        comment_DirectionalMovementMinus = "Directional Movement Minus ->-DM" & vbCrLf & vbCrLf & _
                                            "Y(-DM) = (Xday – X_Previous-period),If Xdate-Xprevious-period < 0 and Xdate-Xprevious-period < Xday – Xprevious-period else Y(-DM) = 0" & vbCrLf & vbCrLf

        comment_DirectionalMovementPlus = "Directional Movement Plus - > + DM" & vbCrLf & vbCrLf & _
                                                    "Y(+DM) = (Xday - X_Previous-period,If Xdate-Xprevious-period > 0 and Xdate-Xprevious-period > Xprevious-period-Xdate else Y(+DM) = 0" & vbCrLf & vbCrLf


        comment_DoubleExponentialMovingAverage = "Double Exponential Moving Average -> DEMA" & vbCrLf & vbCrLf & _
                                                "Y(t) = 2EMA(X(t),n)-EMA(EMA(X(t),n),n) OR (Y(t) = 2EMA(X(t),n) – EMA2(X(t),n)," & vbCrLf & vbCrLf & _
                                                "Where EMA2 represents an EMA triple smoothed by a multiple of n)." & vbCrLf & vbCrLf & _
                                                "Generally a smoothing factor used in calculating the double moving average is 2/n + 1" & vbCrLf & _
                                                "or 2/4 or 1/2. When we follow Vidya Method, the smoothing factor used may be anything." & vbCrLf & _
                                                "In case of double exponential average, we may use any multiple of n (n/x where x could" & vbCrLf & _
                                                "be any value) in case of triple smoothing."

        comment_DVI = "Dynamic Volatility Indicator->DVI " & vbCrLf & vbCrLf & _
                                                    "Y(DVI) = 2 * EMA(Atr,Long) - EMA(Atr,Short) This smoothed function is the" & vbCrLf & _
                                                    "difference between two averages of True Range. This crossover provides a true" & vbCrLf & _
                                                    "momentum signal that will generate continuous buy signals during rising markets" & vbCrLf & _
                                                    "and continuous sell signals during falling markets."

        comment_ExponentialMovingAverage = "Exponential Moving Average -> EMA" & vbCrLf & vbCrLf & _
                                                                           "Exponential moving average or exponentially smoothed moving average provides" & vbCrLf & _
                                                                           "higher smoothing for the recent price actions. Its calculation includes some percentage" & vbCrLf & _
                                                                           "of the previous moving average and remaining percentage is from the current price information."

        comment_ExponentialMovingAverageRibbon = "Exponential Moving Average Ribbon" & vbCrLf & vbCrLf & _
                                                 "Exponential moving average or exponentially smoothed moving average provides" & vbCrLf & _
                                                 "Ribbons are a series of moving averages. Ribbons help you capture trending markets." & vbCrLf & _
                                                 "Markets have up trends, down trends, and no trends (also known as trading range," & vbCrLf & _
                                                 "sideways market, or stable market). A moving average ribbon is helpful in deciphering" & vbCrLf & _
                                                 "up trends from down trends through the use of color"

        comment_FibonacciPivot = "The Fibonacci Pivot is a moving pivot line." & vbCrLf & _
                                                           "The Fibonacci pivot point is a support or resistance level that is made by" & vbCrLf & _
                                                           "applying Fibonacci studies onto any occurring pivot point on the market which has been" & vbCrLf & _
                                                           "previously traded at."

        comment_HeikenAshi = "Heikin Ashi smooths price data to make trend following easier." & vbCrLf & _
                                                        "A green down or hollow candle indicates an uptrend while a red or filled" & vbCrLf & _
                                                        "candle indicates a downtrend."

        comment_HighPrice = "High Price - > High" & vbCrLf & vbCrLf & _
                                                             "Maximum price in a specified period."

        comment_HLCAPrice = "High, Low, Close Average -> HLCA" & vbCrLf & vbCrLf & _
                                                             "The average of the high, low and closing prices "

        comment_LinearRegression = "Linear Regression" & vbCrLf & vbCrLf & _
                                                         "Linear regression attempts to predict the future value of a security based" & vbCrLf & _
                                                         "on past prices. This is done through simple regression analysis. Multiple variable" & vbCrLf & _
                                                         "regression can be used if you believe there is more than one variable on how a" & vbCrLf & _
                                                         "stock will perform in the future."

        comment_LinearRegressionCurve = "Linear Regression Curve" & vbCrLf & vbCrLf & _
                                                         "Y = (X(t) + Cycles * (X(t)-3 * X(t)-2 + 3 * X(t)-1) / 3.42"


        comment_LowPrice = "Low Price - > Low" & vbCrLf & vbCrLf & _
                                                            "Minimum price in a specified period."

        comment_OBV = "On Balance Volume -> OBV" & vbCrLf & vbCrLf & _
                                                 "Momentum indicator that uses volume flow, in order to predict changes in stock price." & vbCrLf & _
                                                 "Joseph Granville first developed the OBV metric in the 1963 book Granville's New Key to Stock Market" & vbCrLf & _
                                                 "Profits. On Balance Volume Movering Average"

        comment_OnBalanceVolumeMovingAverage = "On Balance Volume Moving Average -> OBV-Signal" & vbCrLf & vbCrLf & _
                                                 "Momentum indicator that uses volume flow, in order to predict changes in stock price."

        comment_OHLCAPrice = "Open, High, Low, Close Average -> OHLCA" & vbCrLf & vbCrLf & _
                                                             "The average of the open, high, low, closing prices "

        comment_OpenHighLowClose = "Open High Low Close"


        comment_OpenInterest = "Open interest y(OI) -> OI" & vbCrLf & _
                                                "is public information that is updated once a day by the various futures exchanges. It is the number of " & vbCrLf & _
                                                "outstanding (unsettled) contracts in a given market. Typically, increasing open interest accompanies a market " & vbCrLf & _
                                                "uptrend; decreasing open interest is associated with a market downtrend."

        comment_OpenPrice = "Opening Price - Open. Opening prices are useful for traders as a trading band where price has not spent any time." & vbCrLf & _
                            "The market opens and the price represents what people value the commodity at."

        comment_PriceChannel = "Price Channel is N-period Moving Average." & vbCrLf & vbCrLf & _
                                                             "Traders watch for the price to hit the upper or lower band (moving average channel) as an indication" & vbCrLf & _
                                                             "of overbought or oversold conditions. A band breakout is often used as a signal to buy or sell a security. " & vbCrLf & vbCrLf & _
                                                             "The moving average channel shows the highest high of each period and the lowest low over the past periods."

        comment_PriceandMovingAverage = "Price and Moving Average"

        comment_PriceVolumeTrend = "Price Volume Trend -> PVT "

        comment_RateofChange = "Rate of Change Ratio Adjusted Percentage" & vbCrLf & vbCrLf & _
                                                               "is an oscillator that measures the percentage change between the most recent price and an n-period price"

        comment_ReturnOnInvestment = "Return On Investment Profit" & vbCrLf & vbCrLf & _
                        "is measure of the rate of return on an investment. It is a required formula for measuring" & vbCrLf & _
                        "trading engines and optimizing strategies. The ROI is typically used in conjunction with moving average cross overs."

        comment_Reversepoint = "Reverse point" & vbCrLf & vbCrLf & _
                                                       "Identifies a price reversal based on investor sentiment. Reverse Price Swing"

        comment_RelativeStrengthIndex = "Relative Strength Index -> RSI" & vbCrLf & vbCrLf & _
        "is a momentum oscillator measuring the speed and change of price movements. RSI oscillates between " & vbCrLf & _
        "zero and 100. Traditionally the RSI is considered overbought when above 70 and oversold when below 30." & vbCrLf & _
        "Signals can be generated by looking for divergences and failure swings. RSI can also be used to identify the general trend."

        comment_StandartDeviation = "Standard deviation (represented by the symbol σ) shows how much variation or" & vbCrLf & _
        "dispersion from the average exists. A low standard deviation indicates that the data points tend" & vbCrLf & _
        "to be very close to the mean (also called expected value); a high standard deviation indicates that" & vbCrLf & _
        "the data points are spread out over a large range of values."

        comment_ParabolicSAR = "Parabolic Stop and Reverse is a time and price based trading system for tracking price direction." & vbCrLf & vbCrLf & _
        "Stop and Reverse (SAR)"

        comment_ParabolicSARExtendedParameters = "Settings for Parabolic Stop and Reverse (SAR)"

        comment_Stochastic = "Stochastic oscillator is a momentum indicator comparing a particular closing price to a range of its prices" & vbCrLf & _
        "over a certain period of time. The sensitivity of the oscillator to market movements is reducible by adjusting" & vbCrLf & _
        "that time period or by taking a moving average of the result. Slow Stochastic %D = 3-period moving average of %K"

        comment_StochRSI = "Stochastic RSI is an oscillator created from the study of the Relative Strength Index (RSI)." & vbCrLf & _
        "It is simply the calculated difference between the low and the high values in a previous RSI period."


        comment_SupportandResistance = "Support and Resistance"

        comment_Swing = "Swing"


        comment_TripleExponentiallyMovingAverage = "Triple Exponentially Moving Average -> TEMA" & vbCrLf & vbCrLf & _
                                     "Y(TEMA) = 3 * EMA(X,Cycles) - 3 *  EMA2(X,Cycles) + EMA3(X,Cycles) " & vbCrLf & vbCrLf & _
                                     "A smoothing factor is used in the calculation of exponential moving averages. This smoothing" & vbCrLf & _
                                     "factor is simply 2/(cycles +1) or, 2/11 in the above said average. The same" & vbCrLf & _
                                     "smoothing factor is used for all the three EMA's involved in its calculation." & vbCrLf & vbCrLf & _
                                     "The Triple Exponentially Moving Average (TR TEMA) was created as a combination of" & vbCrLf & _
                                     "single, double and triple smoothing of the series" & vbCrLf & vbCrLf

        comment_TripleExponentiallyMovingAverageOscillator = "Triple Exponentially Moving average Oscillator" & vbCrLf & vbCrLf & _
            "TRIX, is a one-line MACD-type oscillator that displays the rate of change of a triple smoothed exponential moving average."


        comment_Ulcer = "Ulcer measures downside risk." & vbCrLf & _
                                                "The index increases in value as the price moves farther away from a recent high (in other" & vbCrLf & _
                                                "words, the price falls) and falls as the price rises to new highs. The Ulcer Index is usually based" & vbCrLf & _
                                                "on closing prices, but it gives a fuller measure of market risk if intraday peaks and troughs are used."

        comment_Vortex = "The Vortex indicator has two oscillating lines that measure positive and negative" & vbCrLf & _
                                                 "trend movement. One uses a smoothed 14 period sum of the positive trend movement" & vbCrLf & _
                                                 "divided by the true range. The other line is the same except it uses the sum of the negative trend movement."

        comment_Volatility = "Variance Volatility" & vbCrLf & vbCrLf & _
                                                              "In mathematical finance, volatility is a measure of the dispersion of returns for a given security." & vbCrLf & _
                                                              "Volatility is often measured as either the standard deviation or the variance between returns" & vbCrLf & _
                                                              "from that security / market index."

        comment_Volume = "Volume" & vbCrLf & vbCrLf & _
                                                             "is a measure of the amount of shares or contracts for a given stock that have been bought or sold in a specified" & vbCrLf & _
                                                             "period of time."

        comment_WilliamsAccumulationDistribution = "Williams" & vbCrLf & vbCrLf & _
                                                             "Williams A/D -> WMA" & vbCrLf & vbCrLf & _
                                                             "is an indicator designed to measure the buying and selling pressure of a security. All daily trading ranges (True Ranges)" & vbCrLf & _
                                                             "are seen as a representation of either supply or demand. When a range is considered demand the buyers are considered" & vbCrLf & _
                                                             "more powerful than the sellers. In this case their is a rising A/D. The opposite is true when a range is considered to be based" & vbCrLf & _
                                                             "on supply. In this case the sellers are considered to be more powerful than buyers and the A/D will fall."

        comment_WilliamsR = "Williams %R -> WR" & vbCrLf & vbCrLf & _
                                                   "is a momentum indicator invented by Larry Williams that is an oscillator showing overbought and oversold levels." & vbCrLf & _
                                                   "Williams %R is attempting to show us the level at which the price is closing at. Its overbought area is between -20 and -10." & vbCrLf & _
                                                   "Its oversold area is between -80 and -90. " & vbCrLf & vbCrLf & _
                                                   "%R may be used to assist in determining a trend, but typically is used as an indication of the market condition."

        comment_WeightedClose = "Weighted -> Close"
        ' Empty strings rather than Nothing, so ArrayComments never holds Nothing in these slots
        ' after this method runs.
        comment_Extra01 = ""
        comment_Extra02 = ""
        comment_Extra03 = ""
        comment_Extra04 = ""
        comment_Extra05 = ""
        comment_Extra06 = ""
        comment_Extra07 = ""
        comment_Extra08 = ""
        comment_Extra09 = ""
        comment_Extra10 = ""
        comment_Extra11 = ""
        comment_Extra12 = ""
        comment_Extra13 = ""
        comment_Extra14 = ""
        comment_Extra15 = ""
        comment_Extra16 = ""
        comment_Extra17 = ""
        comment_Extra18 = ""
        comment_Extra19 = ""
        comment_Extra20 = ""
        comment_Extra21 = ""
        comment_Extra22 = ""
        ' The array is built from the field values at this moment. Because strings are immutable,
        ' changing a comment_ field later does not change ArrayComments until this method runs
        ' again. After this, ArrayFunctions drops the first three characters of every enum name; a
        ' 10-character name therefore becomes a 7-character entry.
        ArrayComments = New String() {comment_AccumulationDistributionLine, _
                                      comment_AdvanceDeclineLine, _
                                      comment_AverageDirectionalIndex, _
                                      comment_AverageDirectionalMovementRating, _
                                      comment_AverageDirectionalMovementRatingRating, _
                                      comment_ChaikinMoneyFlow, _
                                      comment_ChaikinOscillator, _
                                      comment_ClassisPivot, _
                                      comment_ClosePrice, _
                                      comment_CommodityChannelIndex, _
                                      comment_ConsecutiveDownCloses, _
                                      comment_ConsecutiveUpCloses, _
                                      comment_Custom1, _
                                      comment_Custom2, _
                                      comment_DetrendedPriceOscillator, _
                                      comment_DirectionalIndicatorMinus, _
                                      comment_DirectionalIndicatorPlus, _
                                      comment_DirectionalMovementMinus, _
                                      comment_DirectionalMovementPlus, _
                                      comment_DoubleExponentialMovingAverage, _
                                      comment_DVI, _
                                      comment_ExponentialMovingAverage, _
                                      comment_ExponentialMovingAverageRibbon, _
                                      comment_FibonacciPivot, _
                                      comment_HeikenAshi, _
                                      comment_HighPrice, _
                                      comment_HLCAPrice, _
                                      comment_LinearRegression, _
                                      comment_LinearRegressionCurve, _
                                      comment_LowPrice, _
                                      comment_OBV, _
                                      comment_OnBalanceVolumeMovingAverage, _
                                      comment_OHLCAPrice, _
                                      comment_OpenHighLowClose, _
                                      comment_OpenInterest, _
                                      comment_OpenPrice, _
                                      comment_PriceChannel, _
                                      comment_PriceandMovingAverage, _
                                      comment_PriceVolumeTrend, _
                                      comment_RateofChange, _
                                      comment_ReturnOnInvestment, _
                                      comment_Reversepoint, _
                                      comment_RelativeStrengthIndex, _
                                      comment_StandartDeviation, _
                                      comment_ParabolicSAR, _
                                      comment_ParabolicSARExtendedParameters, _
                                      comment_Stochastic, _
                                      comment_StochRSI, _
                                      comment_SupportandResistance, _
                                      comment_Swing, _
                                      comment_TripleExponentiallyMovingAverage, _
                                      comment_TripleExponentiallyMovingAverageOscillator, _
                                      comment_Ulcer, _
                                      comment_Volatility, _
                                      comment_Volume, _
                                      comment_Vortex, _
                                      comment_WilliamsAccumulationDistribution, _
                                      comment_WilliamsR, _
                                      comment_WeightedClose, _
                                      comment_Extra01, _
                                      comment_Extra02, _
                                      comment_Extra03, _
                                      comment_Extra04, _
                                      comment_Extra05, _
                                      comment_Extra06, _
                                      comment_Extra07, _
                                      comment_Extra08, _
                                      comment_Extra09, _
                                      comment_Extra10, _
                                      comment_Extra11, _
                                      comment_Extra12, _
                                      comment_Extra13, _
                                      comment_Extra14, _
                                      comment_Extra15, _
                                      comment_Extra16, _
                                      comment_Extra17, _
                                      comment_Extra18, _
                                      comment_Extra19, _
                                      comment_Extra20, _
                                      comment_Extra21, _
                                      comment_Extra22}


        ' One display name per keyFunctions member, in key order, since the function lists, form
        ' titles, output titles and user groups all read this array by key.
        ArrayFunctions = Array.ConvertAll([Enum].GetNames(GetType(axlEnums.keyFunctions)), Function(name) name.Substring(3))
    End Sub
    ''' <summary>
    ''' Fills every shared text field and list used by the forms, then ends with
    ''' LoadAllConstantCommentLanguage, so one call refreshes everything. Each
    ''' ProcessUICult.GetString call receives a number and a Russian text, and its result is stored.
    ''' </summary>
    Public Shared Sub LoadAllConstantLanguage()
        ' Keys 73 to 76 feed the registration forms, and key 74 is the missing-file message.
        TextFileNotFound = ProcessUICult.GetString(74, "Требуемый файл не найдено. Пожалуйста, переустановите приложение.")
        TextErrorField = ProcessUICult.GetString(73, "Заполните все поля.")
        TextRegistrationsuccessfull = ProcessUICult.GetString(75, "Регистрация прошла успешно")
        TextRegistrationError = ProcessUICult.GetString(76, "Невер= регистрационный номер")
        TextRegisteredTo = ProcessUICult.GetString(77, "Зарегистрировано на ")
        ' Fixed literal with spaces on both sides; RunRegistration still adds another space before
        ' the address.
        TextRegisteredEMail = " e-mail: "
        TextErrorAddress = ProcessUICult.GetString(78, "Диапазон не определено верно.")
        TextEmptyAddress = ProcessUICult.GetString(79, "Диапазон введите...")
        TextErrorDataValue = ProcessUICult.GetString(80, "Ошибка! Можно выделить один столбец.")

        ' Two keys joined with a space. If either lookup returns an empty string, the result
        ' starts or ends with that space.
        textErrorAlignmentOfRange = ProcessUICult.GetString(81, "Диапазоны должны быть равных размеров и начинаться с") & " " & ProcessUICult.GetString(82, "не менее пятого столбца.")
        TextTrialExpired = ProcessUICult.GetString(83, "Пробный период истек. Пожалуйста, обновите приложение.")
        ' No separator is added before the day count, so this text must end in the spacing the
        ' message needs.
        TextTrialPeriod = ProcessUICult.GetString(84, "Пробный период. Еще дней: ")
        TextErrorMinMaxValues = ProcessUICult.GetString(85, "Ошибка. Максимальные значения должны быть больше чем минимальные.")

        ' ArrayTableStill keeps the order Blue, Green, Yellow, None. Index 3 is the clearing
        ' entry, and code that picks a colour by index depends on this order.
        TableStillBlue = ProcessUICult.GetString(86, "Синий")
        TableStillGreen = ProcessUICult.GetString(87, "Зеленый")
        TableStillYellow = ProcessUICult.GetString(88, "Желтый")
        TableStillNone = ProcessUICult.GetString(89, "Очистить")

        ArrayTableStill = New String() {TableStillBlue, TableStillGreen, TableStillYellow, TableStillNone}
        'Coloring squat
        textBillWilliamsProfitunity_Green = ProcessUICult.GetString(87, "Зеленый")
        textBillWilliamsProfitunity_Fade = "Fade"
        textBillWilliamsProfitunity_Fake = "Fake"
        textBillWilliamsProfitunity_Squat = "Синий"
        'Display title of group function
        textGroupTA_AllFunctions = ProcessUICult.GetString(92, "Все группы")
        ' Only the all-groups entry goes through ProcessUICult. The other eight group names are
        ' fixed Russian literals whatever the culture is.
        textGroupTA_TrendIndicators = "Индикаторы тенденций"
        textGroupTA_VolatilityIndicators = "Индикаторы волатильности"
        textGroupTA_MomentumIndicators = "Моментум индикаторы"
        textGroupTA_MarketStrengthIndicators = "Индикаторы силы рынка"
        textGroupTA_SupportandResistanceIndicators = "Индикаторы поддержки и сопротивления"
        textGroupTA_BasicFunctions = "Базовые"
        textGroupTA_StatisticalFunctions = "Статистические"
        textGroupTA_AlertFunctions = "Алерт функции"

        ' Positions 0 to 8 follow the field order listed here. Position 0 is the all-groups entry,
        ' and position 8 is the alert group.
        ArrayGroupFunctions = New String() {textGroupTA_AllFunctions, _
                            textGroupTA_TrendIndicators, _
                            textGroupTA_VolatilityIndicators, _
                            textGroupTA_MomentumIndicators, _
                            textGroupTA_MarketStrengthIndicators, _
                            textGroupTA_SupportandResistanceIndicators, _
                            textGroupTA_BasicFunctions, _
                            textGroupTA_StatisticalFunctions, _
                            textGroupTA_AlertFunctions}
        'Errors
        textErrorOutputArrayLessLag = ProcessUICult.GetString(93, "Ошибка! Выходной диапазон для Less Lag требует " + _
                                                      "как минимум 3 столбца." + vbNewLine +
                                                      "1. Less Lag. 2. Close." + vbNewLine +
                                                      "3. Ошибки алгоритма. Error* = Close - Less Lag.")
        ' The Price Channel text comes from key 94, and Double Smoothing Stochastic and TEMA
        ' follow as keys 95 and 96.
        textErrorOutputArrayMin = ProcessUICult.GetString(94, "Ошибка! Выходной диапазон для Price Channel требует " + _
                                                      "как минимум 3 столбца." + vbNewLine + _
                                                      "1. Min Price Channel . 2. Max Price Channel.")

        textErrorOutputArrayLagLag2 = ProcessUICult.GetString(95, "Ошибка! Выходной диапазон для Double Smoothing Stochastic" + vbNewLine + _
                                                       "требует как минимум 2 столбца." + vbNewLine + _
                                                       "1. DS Stochastic. 2. Signal %D.")
        textErrorOutputArrayTEMA = ProcessUICult.GetString(96, "Ошибка! Выходной диапазон для TEMA" + vbNewLine + _
                                                       "требует как минимум 2 столбца." + vbNewLine + _
                                                       "1. TEMA. 2. TEMA-Signal.")
        ' Shown by RunGroupFunctions when any of the open, high, low, close or volume addresses is
        ' Nothing.
        TextErrorRunGroupFunctions = ProcessUICult.GetString(97, "Пожалуйста, убедитесь, что все входные и выходные диапазоны верно заполнены.")
        ' The alert and output-type lists are fixed literals. Only the two sort-order entries,
        ' keys 100 and 101, go through ProcessUICult.
        ArrayAlertFunctions = New String() {"Сombine", "Simple", "Custom"}
        ArrayTypeOutput = New String() {"Group", "Simple"}
        ArrayOrder = New String() {ProcessUICult.GetString(100, "Возрастающий"), ProcessUICult.GetString(101, "Убывающий")}
        ' Called last, so the descriptions and ArrayFunctions are refreshed on every language
        ' load.
        LoadAllConstantCommentLanguage()
    End Sub

    ''' <summary>
    ''' Checks the licence, then loops between the wizard and the main analysis form until neither
    ''' step is requested, and finally runs the update check. The expired-licence paths return
    ''' before any form is shown and before RunAutoupdate.
    ''' </summary>
    Public Sub RunManager()
        LoadAllConstantLanguage()
        Dim mrc As New EncryptData.cReg(GroupNameProduct, secredIDstring)
        ' In trial mode RestDays decides what happens. For example, 0 or any negative value shows
        ' the expired text, opens registration and stops, while 5 shows the trial text followed by
        ' 5 and continues.
        If mrc.IsTrial = True Then

            If mrc.RestDays <= 0 Then
                MsgBox(TextTrialExpired, MsgBoxStyle.Information, String.Empty)
                ' The manager exits whatever the registration outcome is, so the wizard does not
                ' open in this call, even after a successful registration.
                RunRegistration()
                Exit Sub
            Else
                MsgBox(TextTrialPeriod & mrc.RestDays, MsgBoxStyle.Information, String.Empty)
            End If
        Else
            ' For a non-trial licence, AllowedOptions equal to 1 or 65 skips the day check through
            ' the empty branch. Any other value goes through the same RestDays check as the trial
            ' path. Or evaluates both comparisons, which changes nothing here.
            If mrc.AllowedOptions = 1 Or mrc.AllowedOptions = 65 Then

            Else
                If mrc.RestDays <= 0 Then
                    MsgBox(TextTrialExpired, MsgBoxStyle.Information, String.Empty)
                    RunRegistration()
                    Exit Sub
                Else
                    MsgBox(TextTrialPeriod & mrc.RestDays, MsgBoxStyle.Information, String.Empty)
                End If
            End If
        End If
        ' Declared outside the view loop so each pass through ShowStep2 refills the same variables
        ' through FindPriceRanges.
        Dim AddressOpen As String = Nothing
        Dim AddressHigh As String = Nothing
        Dim AddressLow As String = Nothing
        Dim AddressClose As String = Nothing
        Dim AddressVolume As String = Nothing
        Dim AddressAdjClose As String = Nothing
        Dim AddressOpenInt As String = Nothing
        Dim AddressEmptyRange As String = Nothing
' Target of the ShowStep1 branch below. Every visit builds and shows a new WizardForm.
ShowWizard:
        ' Reset so that closing the wizard without choosing a step leaves None, which falls
        ' through the Select Case and ends the loop.
        NumberShowView = axlEnums.EnumFormMatch.None
        Dim frm As New WizardForm
        frm.ShowDialog()

        frm = Nothing
' Dispatch point reached after each dialog. ShowStep2 opens the analysis form, ShowStep1 returns
' to the wizard, and any other value leaves the loop.
SelectView:
        Select Case NumberShowView
            Case axlEnums.EnumFormMatch.ShowStep2
                ' The eight addresses found here are copied into the form's properties as strings,
                ' so the form works with the values found at this moment.
                FindPriceRanges(AddressOpen, AddressHigh, AddressLow, AddressClose, AddressVolume, AddressAdjClose, AddressOpenInt, AddressEmptyRange)
                ' Reset before the analysis form opens. If the form closes without setting
                ' NumberShowView, the next pass through SelectView leaves the loop.
                NumberShowView = axlEnums.EnumFormMatch.None
                Dim frm2 As New DraviVanForm
                With frm2
                    .AddressOpen = AddressOpen
                    .AddressHigh = AddressHigh
                    .AddressLow = AddressLow
                    .AddressClose = AddressClose
                    .AddressVolume = AddressVolume
                    .AddressAdjClose = AddressAdjClose
                    .AddressOpenInt = AddressOpenInt
                    .AddressEmptyRange = AddressEmptyRange
                End With
                frm2.ShowDialog()
                frm2 = Nothing
                ' Goes back to the dispatch rather than the wizard, so the analysis form can
                ' reopen itself by leaving ShowStep2 set.
                GoTo SelectView
            Case axlEnums.EnumFormMatch.ShowStep1
                GoTo ShowWizard
        End Select
        ' Called without an argument, so Shown takes its default value of False.
        RunAutoupdate()
    End Sub
    ''' <summary>
    ''' Reloads the texts so the settings dialog sees the current strings, then shows it modally. No
    ''' licence check is made here.
    ''' </summary>
    Public Sub RunSettings()
        LoadAllConstantLanguage()
        Dim frm As New SettingsForm
        frm.ShowDialog()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Shown is an optional ByRef Boolean whose default of Nothing means False. It is passed on to
    ''' AutoUpdate.RunAutoupdate, so a caller that passes its own variable can see any value stored
    ''' in it there.
    ''' </summary>
    Public Sub RunAutoupdate(Optional ByRef Shown As Boolean = Nothing)
        ' Any exception from the update component or from saving settings is caught and dropped.
        ' Callers such as RunManager and RunGroupFunctions therefore finish without an error
        ' message.
        Try
            ' The current auto-check setting is read first, passed to the update component, and
            ' then written back and saved. Any change the component makes to this variable becomes
            ' the stored setting.
            Dim update As Boolean = My.Settings.CheckBoxAutomatically
            Dim au As New AboutLibrary.AutoUpdate
            With au
                ' The version-page address ends with GroupNameProduct followed by .html, so an
                ' unset product name produces an address with no product part.
                .URLHomeVersion = "http://updates.example/p/" & GroupNameProduct & ".html"
                .URLHomeDownload = "http://downloads.example/"
                .URLHomeNews = "http://news.example/feeds/posts/default"
                .NameProduct = GroupNameProduct
                ' The registry subkey sits under SOFTWARE and is named after the product.
                ' KeyReestr gives the value name used under it.
                .HKEYCU = "SOFTWARE\" & GroupNameProduct
                .KeyReestr = "SS"
                .RunAutoupdate(update, Shown)
            End With
            au = Nothing
            With My.Settings
                .CheckBoxAutomatically = update
                .Save()
            End With
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Uses the same licence gate as RunManager, then finds the price ranges once and opens
    ''' GroupRunForm. Changes to the gate should be made in both methods.
    ''' </summary>
    Public Sub RunGroupFunctions()
        LoadAllConstantLanguage()
        Dim mrc As New EncryptData.cReg(GroupNameProduct, secredIDstring)
        If mrc.IsTrial = True Then

            ' As in RunManager, an expired count opens registration and returns without showing
            ' the form and without the update check.
            If mrc.RestDays <= 0 Then
                MsgBox(TextTrialExpired, MsgBoxStyle.Information, String.Empty)
                RunRegistration()
                Exit Sub
            Else
                MsgBox(TextTrialPeriod & mrc.RestDays, MsgBoxStyle.Information, String.Empty)
            End If
        Else
            ' AllowedOptions equal to 1 or 65 skips the day check here as well.
            If mrc.AllowedOptions = 1 Or mrc.AllowedOptions = 65 Then

            Else
                If mrc.RestDays <= 0 Then
                    MsgBox(TextTrialExpired, MsgBoxStyle.Information, String.Empty)
                    RunRegistration()
                    Exit Sub
                Else
                    MsgBox(TextTrialPeriod & mrc.RestDays, MsgBoxStyle.Information, String.Empty)
                End If
            End If
        End If
        Dim AddressOpen As String = Nothing
        Dim AddressHigh As String = Nothing
        Dim AddressLow As String = Nothing
        Dim AddressClose As String = Nothing
        Dim AddressVolume As String = Nothing
        Dim AddressAdjClose As String = Nothing
        Dim AddressOpenInt As String = Nothing
        Dim AddressEmptyRange As String = Nothing
        ' Unlike RunManager, ranges are found only once, because this method shows a single form
        ' and does not loop.
        FindPriceRanges(AddressOpen, AddressHigh, AddressLow, AddressClose, AddressVolume, AddressAdjClose, AddressOpenInt, AddressEmptyRange)


        ' Open, high, low, close and volume are required, while adjusted close, open interest and
        ' the empty range may stay Nothing. The test checks only for Nothing, so an empty string
        ' passes it. If any required address is Nothing, the error box appears and the method
        ' returns without running the update check.
        If AddressOpen Is Nothing Or AddressHigh Is Nothing Or AddressLow Is Nothing Or AddressClose Is Nothing Or AddressVolume Is Nothing Then
            MsgBox(TextErrorRunGroupFunctions, MsgBoxStyle.Critical, TitleProject)
            Exit Sub
        End If

        ' The form receives all eight addresses, including the optional ones that may still be
        ' Nothing.
        Dim frm As New GroupRunForm
        With frm
            .AddressOpen = AddressOpen
            .AddressHigh = AddressHigh
            .AddressLow = AddressLow
            .AddressClose = AddressClose
            .AddressVolume = AddressVolume
            .AddressAdjClose = AddressAdjClose
            .AddressOpenInt = AddressOpenInt
            .AddressEmptyRange = AddressEmptyRange
        End With
        frm.ShowDialog()
        frm = Nothing
        ' Reached only after GroupRunForm closes, never from the early returns above.
        RunAutoupdate()
    End Sub
    ''' <summary>
    ''' Clears the combo box, adds each non-empty array entry and sets Text from the requested
    ''' position. For example, array {"A", "", "B"} with index 1 gives items A and B and shows B;
    ''' the same array with index 5 shows A.
    ''' </summary>
    Public Shared Sub LoadComboBox(ByRef myComboBox As ComboBox, ByRef myArray() As String, ByRef myIndexPosition As Integer)
        With myComboBox
            .Items.Clear()
            If myArray IsNot Nothing Then
                For Each nameFunction As String In myArray
                    ' Because empty entries are dropped, array position and item index match only
                    ' up to the first empty entry.
                    If String.IsNullOrEmpty(nameFunction) = False Then
                        ' A Nothing array or one with only empty entries leaves the box with no
                        ' items.
                        .Items.Add(nameFunction)
                    End If
                Next
            End If
            ' An index below zero or past the last item falls back to item 0. Both sides of And are
            ' evaluated, which is harmless here.
            If myIndexPosition > -1 And myIndexPosition <= .Items.Count - 1 Then
                ' Sets Text instead of SelectedIndex, so the choice is made by the item's string
                ' value.
                .Text = .Items.Item(myIndexPosition).ToString
            Else
                ' With no items, no text is assigned.
                If .Items.Count > 0 Then
                    .Text = .Items.Item(0).ToString
                End If

            End If
        End With
    End Sub
    ''' <summary>
    ''' Works like LoadComboBox, but selects the item through SelectedIndex. Setting SelectedIndex
    ''' raises the list box's SelectedIndexChanged event, so handlers run while the list is being
    ''' filled.
    ''' </summary>
    Public Shared Sub LoadListBox(ByRef myListBox As ListBox, ByRef myArray() As String, ByRef myIndexPosition As Integer)
        With myListBox
            .Items.Clear()
            If myArray IsNot Nothing Then
                For Each nameFunction As String In myArray
                    ' Empty and Nothing entries are skipped, so the index counts only the items
                    ' that were kept.
                    If String.IsNullOrEmpty(nameFunction) = False Then
                        .Items.Add(nameFunction)
                    End If
                Next
            End If
            ' Accepts positions 0 to Items.Count - 1. For example, with 3 items, index 2 is
            ' selected while -1 or 3 selects item 0, and an empty list leaves no selection.
            If myIndexPosition > -1 And myIndexPosition <= .Items.Count - 1 Then
                .SelectedIndex = myIndexPosition
            Else
                If .Items.Count > 0 Then
                    .SelectedIndex = 0
                End If

            End If
        End With
    End Sub
End Class
