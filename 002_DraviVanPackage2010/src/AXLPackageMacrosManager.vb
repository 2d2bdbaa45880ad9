' Exposes a COM-visible implementation of IMacrosManager in which each indicator macro turns loose
' arguments into Double arrays, runs one DraviVanManager calculation and writes the result back
' through ServiceFunctions.ArrayToRange. The indicator macros all keep the same order of steps.
' They convert the inputs with ArgumentToArray or ArgumentToArrayHLOCV using Order and raise
' AXLFunParametersNotValidException on a Nothing array. They call the calculation, raise the same
' exception on a Nothing result, pass the result array to ReplaceValueNanToNull, then write it.
' Most of them also get a count from CountMinLagNull, keyed by a keyFunctions member and their lag
' values, and hand it to ArrayToRange. The class declares no fields, so no call depends on another
' having run first.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports BelriRa
Imports TA4Net

''' <summary>
''' Marked ComVisible so COM clients can reach the class and its IMacrosManager members. It declares
''' no fields or constructor, so each macro works only on its own arguments and the macros can be
''' called in any order.
''' </summary>
<ComVisible(True)>
Public Class AXLPackageMacrosManager
    Implements BelriRa.IMacrosManager

    ''' <summary>
    ''' Forwards to ServiceFunctions.ArgumentToValue unchanged. Argument is declared without a type,
    ''' so it is an Object. The result is set by assigning to the function name rather than with
    ''' Return, the same style the whole class uses.
    ''' </summary>
    Function ArgumentToValue(Argument) As Object Implements IMacrosManager.ArgumentToValue
        ArgumentToValue = ServiceFunctions.ArgumentToValue(Argument)
    End Function
    ''' <summary>
    ''' Passes all three arguments straight to ServiceFunctions.ArgumentToArray. The defaults
    ''' declared here (IsHorizontal False, CalculationOrder 0) apply only to callers coming through
    ''' the interface. The indicator macros below call ServiceFunctions directly and do not go
    ''' through this wrapper.
    ''' </summary>
    Function ArgumentToArray(Argument As Object, Optional IsHorizontal As Boolean = False, Optional CalculationOrder As Object = 0) As Object Implements IMacrosManager.ArgumentToArray
        ArgumentToArray = ServiceFunctions.ArgumentToArray(Argument, IsHorizontal, CalculationOrder)
    End Function
    ''' <summary>
    ''' Output counterpart of ArgumentToArray. It forwards Arr, IsHorizontal and CalculationOrder to
    ''' ServiceFunctions.ArrayToRange without the function type, CountMinLagNull count or alert
    ''' bounds that the indicator macros add to their own ArrayToRange calls.
    ''' </summary>
    Function ArrayToRange(Arr As Object, Optional IsHorizontal As Boolean = False, Optional CalculationOrder As Object = 0) As Object Implements IMacrosManager.ArrayToRange
        ArrayToRange = ServiceFunctions.ArrayToRange(Arr, IsHorizontal, CalculationOrder)
    End Function

    ''' <summary>
    ''' Sets the pattern for the lagged one-series macros that follow: one argument is read into a
    ''' Double array, one DraviVanManager call computes the series, and the output is written with a
    ''' count derived from Lag. Lag defaults to 14 and is not range-checked here. The only guard on
    ''' it in this macro is the Nothing test of the library result.
    ''' </summary>
    Public Function Acceleration(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.Acceleration
        ' The IsHorizontal argument is left out so the callee's default applies, and Order is
        ' given as the calculation order. The same Order is passed again to ArrayToRange, so input
        ' reading and output writing both receive one setting.
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        ' A Nothing array means the argument could not be converted. Throwing here means the
        ' library call below is never made with a Nothing series.
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        ' The library receives the converted array and Lag as they are; no clamping or defaulting
        ' happens between the caller and this call.
        Dim dblResult() As Double = DraviVanManager.Acceleration(dblCL, Lag)
        ' A Nothing result raises the same exception type as bad input, so a caller cannot tell a
        ' conversion failure from a calculation failure by the exception type alone.
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        ' The Sub receives the array reference, so anything it changes in the elements shows in
        ' dblResult itself. It must run before ArrayToRange, because the written output is read
        ' from this same array.
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        ' The count is computed from keyAcceleration together with Lag. A macro that passes
        ' another macro's key gets that macro's count for the same Lag, so the key must match the
        ' calculation being written.
        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyAcceleration, Lag)

        ' Values selects the ordinary output form. The Alert form and its two bounds are used only
        ' by the macros whose names end in Alert, further down.
        Acceleration = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads four series through ArgumentToArrayHLOCV, whose slots follow the order OP, HG or HI,
    ''' LW, CL, VL in every call in this class. The first slot is Nothing here, so OP is left out
    ''' and HI, LW, CL and VL fill the rest. The calculation takes no Lag.
    ''' </summary>
    Public Function AccumulationDistribution(HI As Object, LW As Object, CL As Object, VL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.AccumulationDistribution
        Dim dblCLHLV(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HI, LW, CL, VL, Order)
        If dblCLHLV Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.AccumulationDistribution(dblCLHLV)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        ' The count argument is omitted, as in every macro whose library call takes no lag-type
        ' parameter and no CountMinLagNull call.
        AccumulationDistribution = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values)
    End Function

    ''' <summary>
    ''' Same one-series flow as Acceleration but with no Lag. The library gets only the converted CL
    ''' array, and ArrayToRange is called without a count, like the other count-free macros such as
    ''' CumulativeSum and TypicalPrice.
    ''' </summary>
    Public Function AdvanceDeclineLine(CL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.AdvanceDeclineLine
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.AdvanceDeclineLine(dblCL)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        AdvanceDeclineLine = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values)
    End Function

    ''' <summary>
    ''' Converts LW alone with ArgumentToArray rather than with the multi-slot reader. It then runs
    ''' the lagged one-series flow keyed by keyAroonDown, with Lag defaulting to 14.
    ''' </summary>
    Public Function AroonDown(LW As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.AroonDown
        Dim dblLW() As Double = ServiceFunctions.ArgumentToArray(LW, , Order)
        If dblLW Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.AroonDown(dblLW, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyAroonDown, Lag)

        AroonDown = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Unlike AroonUp and AroonDown, this reads HG and LW together through ArgumentToArrayHLOCV,
    ''' filling only the second and third slots. It hands the combined array and Lag to one library
    ''' call, and the count is keyed by keyAroonOscillator.
    ''' </summary>
    Public Function AroonOscillator(HG As Object, LW As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.AroonOscillator
        ' A Nothing from this reader covers a failure in either HG or LW, so the exception does
        ' not say which of the two arguments was rejected.
        Dim dblLWHG(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, Nothing, Nothing, Order)
        If dblLWHG Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.AroonOscillator(dblLWHG, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyAroonOscillator, Lag)


        AroonOscillator = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Mirror of AroonDown for HG: one series converted, DraviVanManager.AroonUp called with Lag,
    ''' count keyed by keyAroonUp. Like AroonDown, it does not need the combined reader because only
    ''' one series is involved.
    ''' </summary>
    Public Function AroonUp(HG As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.AroonUp
        Dim dblHG() As Double = ServiceFunctions.ArgumentToArray(HG, , Order)
        If dblHG Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.AroonUp(dblHG, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyAroonUp, Lag)

        AroonUp = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' One-series lagged macro over CL. Its key is passed straight to CountMinLagNull, so a new
    ''' macro following this pattern needs a matching keyFunctions member as well as an
    ''' IMacrosManager member.
    ''' </summary>
    Public Function AverageChanges(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.AverageChanges
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.AverageChanges(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyAverageChanges, Lag)

        AverageChanges = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Same flow and defaults as AverageChanges (Lag 14, Order 0). The two differ only in which
    ''' DraviVanManager method runs and which key the count uses.
    ''' </summary>
    Public Function AverageNegativeChanges(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.AverageNegativeChanges
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.AverageNegativeChanges(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyAverageNegativeChanges, Lag)

        AverageNegativeChanges = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Takes VL as its single series and otherwise follows the lagged one-series flow. No check
    ''' here looks at the values themselves, so any argument that ArgumentToArray converts is
    ''' processed.
    ''' </summary>
    Public Function AverageOfVolumeROC(VL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.AverageOfVolumeROC
        Dim dblVL() As Double = ServiceFunctions.ArgumentToArray(VL, , Order)
        If dblVL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.AverageOfVolumeROC(dblVL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyAverageOfVolumeROC, Lag)

        AverageOfVolumeROC = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Counterpart of AverageNegativeChanges using DraviVanManager.AveragePositiveChanges and
    ''' keyAveragePositiveChanges. With the default Lag of 14, both pass 14 to CountMinLagNull but
    ''' under different keys.
    ''' </summary>
    Public Function AveragePositiveChanges(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.AveragePositiveChanges
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.AveragePositiveChanges(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyAveragePositiveChanges, Lag)

        AveragePositiveChanges = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads HG, LW and CL into the second to fourth slots of ArgumentToArrayHLOCV, leaving OP and
    ''' VL as Nothing, and computes with Lag. A Nothing from the combined reader does not say which
    ''' of the three arguments failed.
    ''' </summary>
    Public Function AverageTrueRange(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.AverageTrueRange
        Dim dblHGLWCL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, CL, Nothing, Order)
        If dblHGLWCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.AverageTrueRange(dblHGLWCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyAverageTrueRange, Lag)

        AverageTrueRange = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads all four of OP, HG, LW and CL, with VL left out. Unlike most lagged macros, it also
    ''' takes a Method that chooses the moving-average type. The defaults are Lag 14 and Method 1,
    ''' and Method is converted and checked only after the series conversion has succeeded.
    ''' </summary>
    Public Function BalanceOfPower(OP As Object, HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object Implements IMacrosManager.BalanceOfPower
        Dim dblOPHGLWCL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(OP, HG, LW, CL, Nothing, Order)
        If dblOPHGLWCL Is Nothing Then Throw New AXLFunParametersNotValidException

        ' Converting an Integer to the enum with CType does not reject numbers the enum leaves
        ' undefined, so AverageType can hold any integer at this point. Only the test on the next
        ' line keeps unsupported values away from the library.
        Dim AverageType As CTAFunctions.axltaMovingAverageType = CType(Method, CTAFunctions.axltaMovingAverageType)
        ' Only exponential, simple and linear weighted averages are accepted. Any other Method
        ' value, axltaMovNone included, raises the parameter error before the library is called. This
        ' same three-way test is copied into every macro that takes Method, so a newly supported
        ' average type has to be added to each copy.
        If Method = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovNone Or (Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovExponential And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovLinearWeighted) Then Throw New AXLFunParametersNotValidException
        ' The order of library arguments differs between methods. Here AverageType comes before
        ' Lag, whereas EaseOfMovement, Envelope, QstickIndicator and the oscillators take Lag
        ' first, so the order has to be read off each DraviVanManager method.
        Dim dblResult() As Double = DraviVanManager.BalanceOfPower(dblOPHGLWCL, AverageType, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyBalanceOfPower, Lag)

        BalanceOfPower = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' This reads high, low and volume with no Lag. It is the one macro using the BillWilliamsProfitunity
    ''' output type.
    ''' </summary>
    Public Function BillWilliamsProfitunity(HG As Object, LW As Object, VL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.BillWilliamsProfitunity
        ' Fills the second, third and fifth slots of ArgumentToArrayHLOCV, so OP and CL stay
        ' Nothing.
        Dim dblHGLWVL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, Nothing, VL, Order)
        If dblHGLWVL Is Nothing Then Throw New AXLFunParametersNotValidException

        ' Takes only the combined array, so no parameter of this calculation can be chosen by the
        ' caller of the macro.
        Dim dblResult() As Double = DraviVanManager.BillWilliamsProfitunity(dblHGLWVL)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        ' This is the only macro that writes with BillWilliamsProfitunity instead of Values. It also
        ' passes no warm-up count.
        BillWilliamsProfitunity = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.BillWilliamsProfitunity)
    End Function

    ''' <summary>
    ''' Combines the Method check with a second Integer parameter, Deviation, which defaults to 7.
    ''' Deviation goes both to the library, after Lag, and to CountMinLagNull, so both values feed
    ''' the count.
    ''' </summary>
    Public Function BollingerBand(CL As Object, Optional Lag As Integer = 14, Optional Deviation As Integer = 7, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object Implements IMacrosManager.BollingerBand
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim AverageType As CTAFunctions.axltaMovingAverageType = CType(Method, CTAFunctions.axltaMovingAverageType)
        If Method = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovNone Or (Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovExponential And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovLinearWeighted) Then Throw New AXLFunParametersNotValidException
        ' The argument order here is series, AverageType, Lag, Deviation. Swapping Lag and
        ' Deviation would still compile because both are Integers, so the order has to be kept
        ' right by hand.
        Dim dblResult() As Double = DraviVanManager.BollingerBand(dblCL, AverageType, Lag, Deviation)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        ' With the defaults, the count is requested as keyBollingerBand with 14 and 7.
        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyBollingerBand, Lag, Deviation)


        BollingerBand = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Takes Lag and Deviation like BollingerBand but no Method. No average-type check runs and no
    ''' average type is passed to the library, but both Integers still feed CountMinLagNull.
    ''' </summary>
    Public Function BollingerBandPercent(CL As Object, Optional Lag As Integer = 14, Optional Deviation As Integer = 7, Optional Order As Integer = 0) As Object Implements IMacrosManager.BollingerBandPercent
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.BollingerBandPercent(dblCL, Lag, Deviation)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyBollingerBandPercent, Lag, Deviation)

        BollingerBandPercent = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Same shape as BollingerBandPercent, with the width calculation and its own key. Deviation is
    ''' declared Integer, so only whole numbers reach the library through this macro.
    ''' </summary>
    Public Function BollingerBandWidth(CL As Object, Optional Lag As Integer = 14, Optional Deviation As Integer = 7, Optional Order As Integer = 0) As Object Implements IMacrosManager.BollingerBandWidth
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.BollingerBandWidth(dblCL, Lag, Deviation)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyBollingerBandWidth, Lag, Deviation)

        BollingerBandWidth = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads OP and HG into the first two slots of ArgumentToArrayHLOCV and leaves the rest
    ''' Nothing. Lag (default 14) goes both to the library and to the count.
    ''' </summary>
    Public Function BreadthAdvanceDecline(OP As Object, HG As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.BreadthAdvanceDecline
        Dim dblOPHG(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(OP, HG, Nothing, Nothing, Nothing, Order)
        If dblOPHG Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.BreadthAdvanceDecline(dblOPHG, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyBreadthAdvanceDecline, Lag)

        BreadthAdvanceDecline = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Uses the three-slot read of HG, LW and CL plus the average-type check. Method defaults to 1,
    ''' and the converted AverageType is passed to the library before Lag.
    ''' </summary>
    Public Function CCI(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object Implements IMacrosManager.CCI
        Dim dblHGLWCL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, CL, Nothing, Order)
        If dblHGLWCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim AverageType As CTAFunctions.axltaMovingAverageType = CType(Method, CTAFunctions.axltaMovingAverageType)
        If Method = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovNone Or (Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovExponential And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovLinearWeighted) Then Throw New AXLFunParametersNotValidException
        Dim dblResult() As Double = DraviVanManager.CCI(dblHGLWCL, AverageType, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyCCI, Lag)

        CCI = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Computes exactly what CCI computes, with the same library call and arguments, and differs
    ''' only in output. It uses its own key for the count and writes with the Alert form, whose
    ''' bounds are fixed in code at -100 and 100. Callers cannot change them because the macro has
    ''' no MinAlert or MaxAlert parameters.
    ''' </summary>
    Public Function CCIAlert(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object Implements IMacrosManager.CCIAlert
        Dim dblHGLWCL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, CL, Nothing, Order)
        If dblHGLWCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim AverageType As CTAFunctions.axltaMovingAverageType = CType(Method, CTAFunctions.axltaMovingAverageType)
        If Method = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovNone Or (Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovExponential And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovLinearWeighted) Then Throw New AXLFunParametersNotValidException
        Dim dblResult() As Double = DraviVanManager.CCI(dblHGLWCL, AverageType, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyCCIAlert, Lag)

        CCIAlert = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Alert, lMinLagToNull, -100, 100)
    End Function

    ''' <summary>
    ''' Reads HG, LW, CL and VL and takes two lags, defaulting to 12 and 26. Both go to the library
    ''' in that order and both feed CountMinLagNull. No test here relates Lag to Lag2, so the two
    ''' reach the library exactly as given.
    ''' </summary>
    Public Function ChaikinADOscillator(HG As Object, LW As Object, CL As Object, VL As Object, Optional Lag As Integer = 12, Optional Lag2 As Integer = 26, Optional Order As Integer = 0) As Object Implements IMacrosManager.ChaikinADOscillator
        Dim dblCLHLV(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, CL, VL, Order)
        If dblCLHLV Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.ChaikinADOscillator(dblCLHLV, Lag, Lag2)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyChaikinADOscillator, Lag, Lag2)

        ChaikinADOscillator = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Same four-series read as ChaikinADOscillator, but with a single Lag whose default is 21
    ''' rather than 14.
    ''' </summary>
    Public Function ChaikinMoneyFlow(HG As Object, LW As Object, CL As Object, VL As Object, Optional Lag As Integer = 21, Optional Order As Integer = 0) As Object Implements IMacrosManager.ChaikinMoneyFlow
        Dim dblCLHLV(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, CL, VL, Order)
        If dblCLHLV Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.ChaikinMoneyFlow(dblCLHLV, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyChaikinMoneyFlow, Lag)

        ChaikinMoneyFlow = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Simplest lagged form: CL and Lag go to DraviVanManager.Change, and the result is written
    ''' with the keyChange count for that Lag.
    ''' </summary>
    Public Function Change(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.Change
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.Change(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyChange, Lag)

        Change = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Converts the two series separately with ArgumentToArray instead of the multi-slot reader. CL
    ''' is converted and checked first and OP second, but the library receives OP first. Each array
    ''' is checked on its own, and nothing here compares their lengths before the library call.
    ''' </summary>
    Public Function CorrelationCoefficient(OP As Object, CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.CorrelationCoefficient
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblOP() As Double = ServiceFunctions.ArgumentToArray(OP, , Order)
        If dblOP Is Nothing Then Throw New AXLFunParametersNotValidException

        ' OP is the first argument and CL the second. Swapping them would change which series the
        ' library treats as first without any compile error, since both are Double arrays.
        Dim dblResult() As Double = DraviVanManager.CorrelationCoefficient(dblOP, dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyCorrelationCoefficient, Lag)

        CorrelationCoefficient = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Same two-array flow as CorrelationCoefficient: CL is converted first and OP second, and OP
    ''' goes first to DraviVanManager.Covariance. With the default Lag, the count is requested as
    ''' keyCovariance with 14.
    ''' </summary>
    Public Function Covariance(OP As Object, CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.Covariance
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblOP() As Double = ServiceFunctions.ArgumentToArray(OP, , Order)
        If dblOP Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.Covariance(dblOP, dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyCovariance, Lag)

        Covariance = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Has no Lag and no CountMinLagNull call. ArrayToRange receives only the result array, Order
    ''' and the Values form.
    ''' </summary>
    Public Function CumulativeSum(CL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.CumulativeSum
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.CumulativeSum(dblCL)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        CumulativeSum = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values)
    End Function

    ''' <summary>
    ''' One-series lagged macro with a default Lag of 26. Among the single-lag macros, only TEMA
    ''' shares that default.
    ''' </summary>
    Public Function DEMA(CL As Object, Optional Lag As Integer = 26, Optional Order As Integer = 0) As Object Implements IMacrosManager.DEMA
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.DEMA(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyDEMA, Lag)

        DEMA = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads HG, LW and VL into slots two, three and five and checks Method like BalanceOfPower. It
    ''' calls the library with Lag before AverageType.
    ''' </summary>
    Public Function EaseOfMovement(HG As Object, LW As Object, VL As Object, Optional Lag As Integer = 14, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object Implements IMacrosManager.EaseOfMovement
        Dim dblHGLWVL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, Nothing, VL, Order)
        If dblHGLWVL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim AverageType As CTAFunctions.axltaMovingAverageType = CType(Method, CTAFunctions.axltaMovingAverageType)
        If Method = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovNone Or (Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovExponential And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovLinearWeighted) Then Throw New AXLFunParametersNotValidException
        Dim dblResult() As Double = DraviVanManager.EaseOfMovement(dblHGLWVL, Lag, AverageType)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyEaseOfMovement, Lag)

        EaseOfMovement = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Adds an Integer Percent (default 20) alongside Lag and Method, passed to the library between
    ''' Lag and AverageType. Unlike Deviation in BollingerBand, Percent is not given to
    ''' CountMinLagNull, so the count depends on Lag alone.
    ''' </summary>
    Public Function Envelope(CL As Object, Optional Lag As Integer = 14, Optional Percent As Integer = 20, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object Implements IMacrosManager.Envelope
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim AverageType As CTAFunctions.axltaMovingAverageType = CType(Method, CTAFunctions.axltaMovingAverageType)
        If Method = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovNone Or (Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovExponential And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovLinearWeighted) Then Throw New AXLFunParametersNotValidException
        Dim dblResult() As Double = DraviVanManager.Envelope(dblCL, Lag, Percent, AverageType)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyEnvelope, Lag)

        Envelope = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' One-series lagged macro with a default Lag of 14. It takes no Method, so the averaging is
    ''' fixed by which library method is called rather than chosen by the caller.
    ''' </summary>
    Public Function ExpMovAvg(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.ExpMovAvg
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.ExpMovAvg(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyExpMovAvg, Lag)

        ExpMovAvg = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Two-lag form over one series with defaults of 12 and 26, and both lags reach the library and
    ''' the count. With the defaults, CountMinLagNull is called as keyExpMovAvgDiff with 12 and 26.
    ''' </summary>
    Public Function ExpMovAvgDiff(CL As Object, Optional Lag As Integer = 12, Optional Lag2 As Integer = 26, Optional Order As Integer = 0) As Object Implements IMacrosManager.ExpMovAvgDiff
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.ExpMovAvgDiff(dblCL, Lag, Lag2)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyExpMovAvgDiff, Lag, Lag2)

        ExpMovAvgDiff = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Takes a Double Factor (default 0.15) instead of a Lag, and Factor is not range-checked here.
    ''' CountMinLagNull is called with the key alone, so the count cannot vary with Factor.
    ''' </summary>
    Public Function ExpMovAvgFactor(CL As Object, Optional Factor As Double = 0.15, Optional Order As Integer = 0) As Object Implements IMacrosManager.ExpMovAvgFactor
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.ExpMovAvgFactor(dblCL, Factor)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyExpMovAvgFactor)

        ExpMovAvgFactor = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Two-factor version with defaults of 0.15 and 0.075, both passed to the library in that
    ''' order. As with ExpMovAvgFactor, the count comes from the key alone and does not change with
    ''' either factor.
    ''' </summary>
    Public Function ExpMovAvgFactorDiff(CL As Object, Optional Factor As Double = 0.15, Optional Factor2 As Double = 0.075, Optional Order As Integer = 0) As Object Implements IMacrosManager.ExpMovAvgFactorDiff
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.ExpMovAvgFactorDiff(dblCL, Factor, Factor2)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyExpMovAvgFactorDiff)

        ExpMovAvgFactorDiff = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Fills slots one to three (OP, HG, LW) of ArgumentToArrayHLOCV and computes with no
    ''' parameters, so the result depends only on the three series. No count is passed to
    ''' ArrayToRange.
    ''' </summary>
    Public Function FosbackUnchangedIssues(OP As Object, HG As Object, LW As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.FosbackUnchangedIssues
        Dim dblOPHGLW(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(OP, HG, LW, Nothing, Nothing, Order)
        If dblOPHGLW Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.FosbackUnchangedIssues(dblOPHGLW)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        FosbackUnchangedIssues = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values)
    End Function

    ''' <summary>
    ''' Single-series lagged macro over HG. Lag goes to DraviVanManager.HighValue and to the
    ''' keyHighValue count.
    ''' </summary>
    Public Function HighValue(HG As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.HighValue
        Dim dblHG() As Double = ServiceFunctions.ArgumentToArray(HG, , Order)
        If dblHG Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.HighValue(dblHG, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyHighValue, Lag)

        HighValue = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Same inputs as FosbackUnchangedIssues (OP, HG and LW in the first three slots) and the same
    ''' flow with no parameters and no count. Only the library method differs.
    ''' </summary>
    Public Function HughesBreadthIndex(OP As Object, HG As Object, LW As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.HughesBreadthIndex
        Dim dblOPHGLW(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(OP, HG, LW, Nothing, Nothing, Order)
        If dblOPHGLW Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.HughesBreadthIndex(dblOPHGLW)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        HughesBreadthIndex = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values)
    End Function

    ''' <summary>
    ''' One-series lagged average. Unlike the macros that take Method, it never goes through the
    ''' average-type check, because the averaging follows from the library method called.
    ''' </summary>
    Public Function LinearWeightedMovAvg(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.LinearWeightedMovAvg
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.LinearWeightedMovAvg(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyLinearWeightedMovAvg, Lag)

        LinearWeightedMovAvg = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Two-lag counterpart with defaults of 12 and 26, following the same pattern as ExpMovAvgDiff
    ''' and MovAvgDiff. Among the three, only the library method and key differ.
    ''' </summary>
    Public Function LinearWeightedMovAvgDiff(CL As Object, Optional Lag As Integer = 12, Optional Lag2 As Integer = 26, Optional Order As Integer = 0) As Object Implements IMacrosManager.LinearWeightedMovAvgDiff
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.LinearWeightedMovAvgDiff(dblCL, Lag, Lag2)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyLinearWeightedMovAvgDiff, Lag, Lag2)

        LinearWeightedMovAvgDiff = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Counterpart of HighValue over LW, keyed by keyLowValue, with the same default Lag of 14.
    ''' </summary>
    Public Function LowValue(LW As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.LowValue
        Dim dblLW() As Double = ServiceFunctions.ArgumentToArray(LW, , Order)
        If dblLW Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.LowValue(dblLW, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyLowValue, Lag)

        LowValue = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Takes no lag arguments. The values 12 and 26 are fixed in the library call, and
    ''' CountMinLagNull gets only the key. Changing those literals would therefore change the
    ''' calculation but not the count passed to ArrayToRange.
    ''' </summary>
    Public Function MACD(CL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.MACD
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.MACD(dblCL, 12, 26)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyMACD)

        MACD = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads HG, LW and VL into the same slots as BillWilliamsProfitunity but writes with the
    ''' ordinary Values form. It takes no parameters and passes no count.
    ''' </summary>
    Public Function MarketFacilitationIndex(HG As Object, LW As Object, VL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.MarketFacilitationIndex
        Dim dblHGLWVL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, Nothing, VL, Order)
        If dblHGLWVL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.MarketFacilitationIndex(dblHGLWVL)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        MarketFacilitationIndex = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values)
    End Function

    ''' <summary>
    ''' Takes only CL, and the library call has no further arguments. Unlike the parameter-free
    ''' macros that skip the count, it still asks CountMinLagNull for one using the key alone.
    ''' </summary>
    Public Function McClellanOscillator(CL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.McClellanOscillator
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.McClellanOscillator(dblCL)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyMcClellanOscillator)

        McClellanOscillator = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Same shape as McClellanOscillator: one series, no parameters, and a count computed from
    ''' keyMcClellanSumIndex alone.
    ''' </summary>
    Public Function McClellanSumIndex(CL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.McClellanSumIndex
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.McClellanSumIndex(dblCL)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyMcClellanSumIndex)

        McClellanSumIndex = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' One-series lagged macro. The library result is written with the keyMean count for the given
    ''' Lag, which defaults to 14.
    ''' </summary>
    Public Function Mean(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.Mean
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.Mean(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyMean, Lag)

        Mean = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads HG and LW into slots two and three and computes with no parameters. Like TypicalPrice
    ''' and WeightedClose, it writes without a count.
    ''' </summary>
    Public Function MedianPrice(HG As Object, LW As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.MedianPrice
        Dim dblHGLW(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, Nothing, Nothing, Order)
        If dblHGLW Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.MedianPrice(dblHGLW)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        MedianPrice = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values)
    End Function

    ''' <summary>
    ''' Lagged one-series flow over CL, with Lag 14 by default going to both
    ''' DraviVanManager.Momentum and the keyMomentum count.
    ''' </summary>
    Public Function Momentum(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.Momentum
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.Momentum(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyMomentum, Lag)

        Momentum = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads OP, HG, LW and CL, the same four slots as BalanceOfPower, but takes no Method, so only
    ''' Lag goes with the combined array.
    ''' </summary>
    Public Function MorrisDailyPressure(OP As Object, HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.MorrisDailyPressure
        Dim dblOPHGLWCL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(OP, HG, LW, CL, Nothing, Order)
        If dblOPHGLWCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.MorrisDailyPressure(dblOPHGLWCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyMorrisDailyPressure, Lag)

        MorrisDailyPressure = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' One-series lagged average with no Method argument, so the average-type check is not needed
    ''' here.
    ''' </summary>
    Public Function MovAvg(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.MovAvg
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.MovAvg(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyMovAvg, Lag)

        MovAvg = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Two lags over one series, with defaults of 12 and 26. Both are passed to the library and to
    ''' the count, as in ExpMovAvgDiff.
    ''' </summary>
    Public Function MovAvgDiff(CL As Object, Optional Lag As Integer = 12, Optional Lag2 As Integer = 26, Optional Order As Integer = 0) As Object Implements IMacrosManager.MovAvgDiff
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.MovAvgDiff(dblCL, Lag, Lag2)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyMovAvgDiff, Lag, Lag2)

        MovAvgDiff = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' One-series lagged macro over CL. Its count is requested under keyNegativeChanges, which is
    ''' separate from keyNegativeChangesSum, even though both macros take the same inputs.
    ''' </summary>
    Public Function NegativeChanges(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.NegativeChanges
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.NegativeChanges(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyNegativeChanges, Lag)

        NegativeChanges = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Same inputs and defaults as NegativeChanges, with DraviVanManager.NegativeChangesSum and its
    ''' own count key.
    ''' </summary>
    Public Function NegativeChangesSum(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.NegativeChangesSum
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.NegativeChangesSum(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyNegativeChangesSum, Lag)

        NegativeChangesSum = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads OP and HG into the first two slots like BreadthAdvanceDecline, but its Lag defaults to
    ''' 30.
    ''' </summary>
    Public Function Nicoski(OP As Object, HG As Object, Optional Lag As Integer = 30, Optional Order As Integer = 0) As Object Implements IMacrosManager.Nicoski
        Dim dblOPHG(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(OP, HG, Nothing, Nothing, Nothing, Order)
        If dblOPHG Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.Nicoski(dblOPHG, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyNicoski, Lag)

        Nicoski = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Fills only slots four and five (CL and VL) of ArgumentToArrayHLOCV. Lag defaults to 21.
    ''' </summary>
    Public Function OBVOscillator(CL As Object, VL As Object, Optional Lag As Integer = 21, Optional Order As Integer = 0) As Object Implements IMacrosManager.OBVOscillator
        Dim dblCLVL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, Nothing, Nothing, CL, VL, Order)
        If dblCLVL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.OBVOscillator(dblCLVL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyOBVOscillator, Lag)

        OBVOscillator = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Same two-slot read as OBVOscillator, with a default Lag of 15.
    ''' </summary>
    Public Function OBVwithAverageVolume(CL As Object, VL As Object, Optional Lag As Integer = 15, Optional Order As Integer = 0) As Object Implements IMacrosManager.OBVwithAverageVolume
        Dim dblCLVL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, Nothing, Nothing, CL, VL, Order)
        If dblCLVL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.OBVwithAverageVolume(dblCLVL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyOBVwithAverageVolume, Lag)

        OBVwithAverageVolume = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads CL and VL and takes no Lag. Unlike the other macros without parameters that read
    ''' several slots, it still asks CountMinLagNull for a count, using the key alone.
    ''' </summary>
    Public Function OnBalanceVolume(CL As Object, VL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.OnBalanceVolume
        Dim dblCLVL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, Nothing, Nothing, CL, VL, Order)
        If dblCLVL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.OnBalanceVolume(dblCLVL)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyOnBalanceVolume)

        OnBalanceVolume = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Lagged one-series flow over CL. The result is written through the Values form with the
    ''' keyPercentChange count for the given Lag.
    ''' </summary>
    Public Function PercentChange(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.PercentChange
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.PercentChange(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyPercentChange, Lag)

        PercentChange = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Takes only CL and no Lag, yet still computes a count from keyPerformance alone and passes it
    ''' to ArrayToRange.
    ''' </summary>
    Public Function Performance(CL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.Performance
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.Performance(dblCL)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyPerformance)

        Performance = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Lagged one-series macro over CL. It is the counterpart of NegativeChanges and uses its own
    ''' library method and key.
    ''' </summary>
    Public Function PositiveChanges(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.PositiveChanges
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.PositiveChanges(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyPositiveChanges, Lag)

        PositiveChanges = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Counterpart of NegativeChangesSum, with DraviVanManager.PositiveChangesSum and
    ''' keyPositiveChangesSum. The defaults are identical.
    ''' </summary>
    Public Function PositiveChangesSum(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.PositiveChangesSum
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.PositiveChangesSum(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyPositiveChangesSum, Lag)

        PositiveChangesSum = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Lagged one-series macro over CL that calls DraviVanManager.PositiveNegativeChangesDiff with
    ''' Lag. Its count has its own key rather than being built from the PositiveChanges and
    ''' NegativeChanges keys.
    ''' </summary>
    Public Function PositiveNegativeChangesDiff(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.PositiveNegativeChangesDiff
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.PositiveNegativeChangesDiff(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyPositiveNegativeChangesDiff, Lag)

        PositiveNegativeChangesDiff = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Takes two lags (defaults 10 and 20) plus Method over one series. The library receives the
    ''' series, Lag, Lag2 and AverageType in that order, while the count uses only the two lags, so
    ''' Method does not affect it.
    ''' </summary>
    Public Function PriceOscillatorPercentDiff(CL As Object, Optional Lag As Integer = 10, Optional Lag2 As Integer = 20, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object Implements IMacrosManager.PriceOscillatorPercentDiff
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim AverageType As CTAFunctions.axltaMovingAverageType = CType(Method, CTAFunctions.axltaMovingAverageType)
        If Method = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovNone Or (Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovExponential And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovLinearWeighted) Then Throw New AXLFunParametersNotValidException
        Dim dblResult() As Double = DraviVanManager.PriceOscillatorPercentDiff(dblCL, Lag, Lag2, AverageType)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyPriceOscillatorPercentDiff, Lag, Lag2)

        PriceOscillatorPercentDiff = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Same inputs, check and argument order as PriceOscillatorPercentDiff. Only the library method
    ''' and the count key differ.
    ''' </summary>
    Public Function PriceOscillatorPointsDiff(CL As Object, Optional Lag As Integer = 10, Optional Lag2 As Integer = 20, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object Implements IMacrosManager.PriceOscillatorPointsDiff
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim AverageType As CTAFunctions.axltaMovingAverageType = CType(Method, CTAFunctions.axltaMovingAverageType)
        If Method = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovNone Or (Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovExponential And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovLinearWeighted) Then Throw New AXLFunParametersNotValidException
        Dim dblResult() As Double = DraviVanManager.PriceOscillatorPointsDiff(dblCL, Lag, Lag2, AverageType)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyPriceOscillatorPointsDiff, Lag, Lag2)

        PriceOscillatorPointsDiff = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads OP and CL into slots one and four, checks Method, and passes Lag before AverageType to
    ''' the library.
    ''' </summary>
    Public Function QstickIndicator(OP As Object, CL As Object, Optional Lag As Integer = 14, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object Implements IMacrosManager.QstickIndicator
        Dim dblOPCL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(OP, Nothing, Nothing, CL, Nothing, Order)
        If dblOPCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim AverageType As CTAFunctions.axltaMovingAverageType = CType(Method, CTAFunctions.axltaMovingAverageType)
        If Method = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovNone Or (Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovExponential And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovLinearWeighted) Then Throw New AXLFunParametersNotValidException
        Dim dblResult() As Double = DraviVanManager.QstickIndicator(dblOPCL, Lag, AverageType)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyQstickIndicator, Lag)

        QstickIndicator = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Lagged one-series flow over CL with a default Lag of 14. Its calculation is shared with
    ''' RSIAlert, which writes the same values in the Alert form.
    ''' </summary>
    Public Function RSI(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.RSI
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.RSI(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyRSI, Lag)

        RSI = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Computes with DraviVanManager.RSI exactly as RSI does, but writes in the Alert form with
    ''' caller-set bounds (defaults 30 and 70) and its own count key. Order comes before MinAlert
    ''' and MaxAlert in the parameter list, so a positional caller must supply Order to reach the
    ''' bounds.
    ''' </summary>
    Public Function RSIAlert(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0, Optional MinAlert As Integer = 30, Optional MaxAlert As Integer = 70) As Object Implements IMacrosManager.RSIAlert
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException
        ' Only MinAlert greater than MaxAlert is rejected, and equal bounds pass. For example, 30
        ' and 70 pass, 50 and 50 pass, and 71 and 70 throw before any calculation runs.
        If MinAlert > MaxAlert Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.RSI(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyRSIAlert, Lag)

        ' The bounds go to ArrayToRange after the count, in the order MinAlert, MaxAlert, the same
        ' positions CCIAlert fills with -100 and 100.
        RSIAlert = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Alert, lMinLagToNull, MinAlert, MaxAlert)
    End Function

    ''' <summary>
    ''' Lagged one-series flow over CL, with DraviVanManager.StandardDeviation and
    ''' keyStandardDeviation. Variance and Volatility have the same shape.
    ''' </summary>
    Public Function StandardDeviation(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.StandardDeviation
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.StandardDeviation(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyStandardDeviation, Lag)

        StandardDeviation = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads HG, LW and CL and takes Lag (default 12) and Slowing (default 26). Both go to the
    ''' library and to the count, with Slowing in the position that other macros use for Lag2.
    ''' </summary>
    Public Function StochasticOscillator(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 12, Optional Slowing As Integer = 26, Optional Order As Integer = 0) As Object Implements IMacrosManager.StochasticOscillator
        Dim dblHGLWCL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, CL, Nothing, Order)
        If dblHGLWCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.StochasticOscillator(dblHGLWCL, Lag, Slowing)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyStochasticOscillator, Lag, Slowing)

        StochasticOscillator = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Uses the same calculation as StochasticOscillator, plus the bound check and the Alert
    ''' output. The bounds default to 20 and 80 and, like the other alert bounds, follow Order in
    ''' the parameter list.
    ''' </summary>
    Public Function StochasticOscillatorAlert(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 12, Optional Slowing As Integer = 26, Optional Order As Integer = 0, Optional MinAlert As Integer = 20, Optional MaxAlert As Integer = 80) As Object Implements IMacrosManager.StochasticOscillatorAlert
        Dim dblHGLWCL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, CL, Nothing, Order)
        If dblHGLWCL Is Nothing Then Throw New AXLFunParametersNotValidException
        ' The bounds are checked after the series conversion but before the calculation. A bad
        ' range therefore raises the same exception type as bad input, and a failed conversion is
        ' reported first.
        If MinAlert > MaxAlert Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.StochasticOscillator(dblHGLWCL, Lag, Slowing)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyStochasticOscillator, Lag, Slowing)

        StochasticOscillatorAlert = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Alert, lMinLagToNull, MinAlert, MaxAlert)
    End Function

    ''' <summary>
    ''' Lagged one-series flow over CL, with DraviVanManager.SumLag and keySumLag. Unlike
    ''' CumulativeSum, it takes a Lag and passes a count.
    ''' </summary>
    Public Function SumLag(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.SumLag
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.SumLag(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keySumLag, Lag)

        SumLag = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Lagged one-series macro sharing DEMA's default Lag of 26, with its own library method and
    ''' key.
    ''' </summary>
    Public Function TEMA(CL As Object, Optional Lag As Integer = 26, Optional Order As Integer = 0) As Object Implements IMacrosManager.TEMA
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.TEMA(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyTEMA, Lag)

        TEMA = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Takes HI, LW, CL and VL and fills four slots, then calls the library with no Lag. A count is
    ''' still computed from keyTrueRange alone.
    ''' </summary>
    Public Function TrueRange(HI As Object, LW As Object, CL As Object, VL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.TrueRange
        Dim dblCLHLV(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HI, LW, CL, VL, Order)
        If dblCLHLV Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.TrueRange(dblCLHLV)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyTrueRange)

        TrueRange = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads HI, LW and CL into slots two to four. It takes no parameters and passes no count, the
    ''' same as WeightedClose.
    ''' </summary>
    Public Function TypicalPrice(HI As Object, LW As Object, CL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.TypicalPrice
        Dim dblCLHL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HI, LW, CL, Nothing, Order)
        If dblCLHL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.TypicalPrice(dblCLHL)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        TypicalPrice = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values)
    End Function

    ''' <summary>
    ''' Lagged one-series flow over CL, with DraviVanManager.Variance and keyVariance, and a default
    ''' Lag of 14.
    ''' </summary>
    Public Function Variance(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.Variance
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.Variance(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyVariance, Lag)

        Variance = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Lagged one-series flow over CL, with DraviVanManager.Volatility and keyVolatility. It takes
    ''' only one series, unlike VolatilityChaikin, which reads two.
    ''' </summary>
    Public Function Volatility(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.Volatility
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.Volatility(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyVolatility, Lag)

        Volatility = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads HG and LW only, with Lag (default 10) and LagROC (default 12) passed in that order to
    ''' both the library and the count.
    ''' </summary>
    Public Function VolatilityChaikin(HG As Object, LW As Object, Optional Lag As Integer = 10, Optional LagROC As Integer = 12, Optional Order As Integer = 0) As Object Implements IMacrosManager.VolatilityChaikin
        Dim dblHGLW(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, Nothing, Nothing, Order)
        If dblHGLW Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.VolatilityChaikin(dblHGLW, Lag, LagROC)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyVolatilityChaikin, Lag, LagROC)

        VolatilityChaikin = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Volume counterpart of PriceOscillatorPercentDiff: VL is the single series, with the same
    ''' defaults (10, 20, Method 1) and the same order of library arguments.
    ''' </summary>
    Public Function VolumeOscillatorPercentDiff(VL As Object, Optional Lag As Integer = 10, Optional Lag2 As Integer = 20, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object Implements IMacrosManager.VolumeOscillatorPercentDiff
        Dim dblVL() As Double = ServiceFunctions.ArgumentToArray(VL, , Order)
        If dblVL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim AverageType As CTAFunctions.axltaMovingAverageType = CType(Method, CTAFunctions.axltaMovingAverageType)
        If Method = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovNone Or (Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovExponential And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovLinearWeighted) Then Throw New AXLFunParametersNotValidException
        Dim dblResult() As Double = DraviVanManager.VolumeOscillatorPercentDiff(dblVL, Lag, Lag2, AverageType)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyVolumeOscillatorPercentDiff, Lag, Lag2)

        VolumeOscillatorPercentDiff = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Same as VolumeOscillatorPercentDiff except for the library method and count key. Its Method
    ''' check and argument order match the price oscillators.
    ''' </summary>
    Public Function VolumeOscillatorPointsDiff(VL As Object, Optional Lag As Integer = 10, Optional Lag2 As Integer = 20, Optional Method As Integer = 1, Optional Order As Integer = 0) As Object Implements IMacrosManager.VolumeOscillatorPointsDiff
        Dim dblVL() As Double = ServiceFunctions.ArgumentToArray(VL, , Order)
        If dblVL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim AverageType As CTAFunctions.axltaMovingAverageType = CType(Method, CTAFunctions.axltaMovingAverageType)
        If Method = TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovNone Or (Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovExponential And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovSimple And Method <> TA4Net.CTAFunctions.axltaMovingAverageType.axltaMovLinearWeighted) Then Throw New AXLFunParametersNotValidException
        Dim dblResult() As Double = DraviVanManager.VolumeOscillatorPointsDiff(dblVL, Lag, Lag2, AverageType)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyVolumeOscillatorPointsDiff, Lag, Lag2)

        VolumeOscillatorPointsDiff = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Reads HI, LW and CL into the same slots as TypicalPrice and computes with no parameters and
    ''' no count. Only the library method differs.
    ''' </summary>
    Public Function WeightedClose(HI As Object, LW As Object, CL As Object, Optional Order As Integer = 0) As Object Implements IMacrosManager.WeightedClose
        Dim dblCLHL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HI, LW, CL, Nothing, Order)
        If dblCLHL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.WeightedClose(dblCLHL)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        WeightedClose = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values)
    End Function

    ''' <summary>
    ''' Lagged one-series flow over CL with a default Lag of 14. Its calculation is shared with
    ''' WilderRSIAlert.
    ''' </summary>
    Public Function WilderRSI(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.WilderRSI
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.WilderRSI(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyWilderRSI, Lag)

        WilderRSI = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Computes with DraviVanManager.WilderRSI as WilderRSI does and writes in the Alert form with
    ''' default bounds of 30 and 70, the same defaults RSIAlert uses, under its own count key.
    ''' </summary>
    Public Function WilderRSIAlert(CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0, Optional MinAlert As Integer = 30, Optional MaxAlert As Integer = 70) As Object Implements IMacrosManager.WilderRSIAlert
        Dim dblCL() As Double = ServiceFunctions.ArgumentToArray(CL, , Order)
        If dblCL Is Nothing Then Throw New AXLFunParametersNotValidException
        ' Same ordering test as RSIAlert: equal bounds pass, and only a larger MinAlert throws,
        ' before the calculation runs.
        If MinAlert > MaxAlert Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.WilderRSI(dblCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyWilderRSIAlert, Lag)

        WilderRSIAlert = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Alert, lMinLagToNull, MinAlert, MaxAlert)
    End Function

    ''' <summary>
    ''' Reads HG, LW and CL into slots two to four and calls DraviVanManager.WilliamsR with Lag,
    ''' writing with the keyWilliamsR count.
    ''' </summary>
    Public Function WilliamsR(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0) As Object Implements IMacrosManager.WilliamsR
        Dim dblHGLWCL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, CL, Nothing, Order)
        If dblHGLWCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.WilliamsR(dblHGLWCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyWilliamsR, Lag)

        WilliamsR = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Values, lMinLagToNull)
    End Function

    ''' <summary>
    ''' Alert form over the WilliamsR calculation, with negative default bounds of -80 and -20. The
    ''' bounds are passed to ArrayToRange in the MinAlert, MaxAlert positions, as in the other alert
    ''' macros.
    ''' </summary>
    Public Function WilliamsRAlert(HG As Object, LW As Object, CL As Object, Optional Lag As Integer = 14, Optional Order As Integer = 0, Optional MinAlert As Integer = -80, Optional MaxAlert As Integer = -20) As Object Implements IMacrosManager.WilliamsRAlert
        Dim dblHGLWCL(,) As Double = ServiceFunctions.ArgumentToArrayHLOCV(Nothing, HG, LW, CL, Nothing, Order)
        If dblHGLWCL Is Nothing Then Throw New AXLFunParametersNotValidException

        Dim dblResult() As Double = DraviVanManager.WilliamsR(dblHGLWCL, Lag)
        If dblResult Is Nothing Then Throw New AXLFunParametersNotValidException
        DraviVanManager.ReplaceValueNanToNull(dblResult)

        Dim lMinLagToNull As Integer = ServiceFunctions.CountMinLagNull(axlEnums.keyFunctions.keyWilliamsRAlert, Lag)

        WilliamsRAlert = ServiceFunctions.ArrayToRange(dblResult, , Order, axlEnums.EnumTypeFunctionsTA.Alert, lMinLagToNull, MinAlert, MaxAlert)
    End Function
End Class
