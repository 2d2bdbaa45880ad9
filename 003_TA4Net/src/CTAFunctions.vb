''' <summary>
''' Computes technical-analysis indicator series. Each public function takes either a zero-based
''' Double array or a five-row HLOCV matrix (rows high, low, open, close, volume; columns are bars)
''' and returns a new array that usually shares the input's upper bound. The constructor calls
''' License, which uses the nested key checker to set m_bRestricted. While that flag is True, each
''' function clamps its working upper bound to axlTAMaxRestrictedArraySize, so indices 0 through 40
''' (41 elements) are read and returned. Positions without a complete window receive the
''' UndefinedValue property's value. Composite indicators call the basic averages and window helpers
''' (MovAvg, ExpMovAvg, ExpMovAvgFactor, LineWeightedMovAvg, HighValue, LowValue, SumLag,
''' StandardDeviation) and combine their outputs index by index. Bad sizes or lags raise
''' AXLTAParametersNotValidException, and unsupported averaging choices raise
''' AXLTAUnknownMovingAverageTypeException.
''' </summary>
Public Class CTAFunctions
    Implements IDisposable

#Region "Constants and Data Structures"

    'License KEY
    Private Const axlTAProductKey = "Technical Analysis Library for .NET v1"

    'MaxSize
    Private Const axlTAMaxRestrictedArraySize As Long = 40

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The constructor licenses the instance at once by passing the key and e-mail straight to
    ''' License, so the restriction state is settled before any indicator runs. The default "DEMO"
    ''' key has four characters, which fails the 25-or-29 length test in IsKeyOK, so an instance
    ''' built without arguments is restricted.
    ''' </summary>
    Public Sub New(Optional ByVal LicenseKey As String = "DEMO", Optional ByVal Email As String = Nothing)
        Call License(LicenseKey, Email)
    End Sub

    ''' <summary>
    ''' No unmanaged resources are held. Dispose only suppresses finalization and changes no state,
    ''' so the indicator functions still work on an instance after Dispose.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Restricted status variable"

    'Status
    Private m_bRestricted As Boolean = True

    Private m_strLicense As String

#End Region

#Region "Licensing procedure"

    ''' <summary>
    ''' License is public and may be called again after construction. Each call overwrites
    ''' m_bRestricted from the new verdict, so passing a rejected key to an unrestricted instance
    ''' makes it restricted again.
    ''' </summary>
    Public Sub License(ByVal LicenseKey As String, ByVal Email As String)

        ' A new checker is created for every call. CDLLRegistration holds only constants, so no
        ' earlier key can influence this verdict.
        Dim LicReg As CDLLRegistration = New CDLLRegistration

        ' Only the Boolean result matters. True lifts the 41-element limit for every later
        ' indicator call, and False imposes it.
        If LicReg.IsKeyOK(LicenseKey, Email) Then
            'This is OK - no restriction
            m_bRestricted = False
        Else
            'No license = restriction
            m_bRestricted = True
        End If

        ' The checker holds no resources beyond its constants, so clearing the reference is all
        ' the cleanup needed.
        LicReg = Nothing

    End Sub

#End Region

#Region "Licensing Class"

    ''' <summary>
    ''' Key validator used only by License. IsKeyOK rebuilds a ten-character check string from a
    ''' hash of a fixed prefix, parts of the key and the e-mail, compares it with the key characters
    ''' left after removing six offset positions, and then applies a parity test to four selected
    ''' characters.
    ''' </summary>
    Private Class CDLLRegistration

        ''' <summary>
        ''' Key alphabet of 32 characters. Each character's 1-based position from InStr acts as its
        ''' numeric value when offsets are derived, and hash bytes are mapped back to characters by
        ''' indexing into this same string.
        ''' </summary>
        Private Const VALID_CHARS As String = "E7F6JKV89ALGH5MP0N1UB2DQ3X4CRTWY"
        Private Const RANDOM_LOWER As Long = 1
        ''' <summary>
        ''' Used as the modulus for hash bytes, so each reduced value lies in 0..31 and RC + 1 is
        ''' always a valid 1-based position in VALID_CHARS.
        ''' </summary>
        Private Const RANDOM_UPPER As Long = 32    ' VALID_CHARS Length

        ''' <summary>
        ''' Prefix placed in front of every hashed text, so the check string depends on a value that
        ''' does not appear in the key itself.
        ''' </summary>
        Private Const m_StrAppSecredID As String = "APP_SECRET_ID_PLACEHOLDER"

        ''' <summary>
        ''' Returns True only if all of the following hold: the key length is 25 or 29; the ten
        ''' non-offset characters from positions 10 through 25 equal the hash-derived string; and
        ''' the value built from the four key-combination characters is odd. The e-mail is part of
        ''' the hashed text, so the same key gives different verdicts for different e-mail strings.
        ''' </summary>
        Public Function IsKeyOK(ByVal sKey As String, ByVal sEMail As String) As Boolean

            ' Ch collects the key characters that are not at any offset position. It starts as
            ' Nothing, and & treats Nothing as an empty string.
            Dim Ch As String
            ' Hashed first holds the hash text read two characters at a time. After a successful
            ' comparison it is reused to build a hexadecimal digit string.
            Dim Hashed As String
            ' Final collects the ten characters picked from VALID_CHARS by successive hash bytes.
            ' It also starts as Nothing and grows by concatenation.
            Dim Final As String
            Dim I As Long
            ' RC holds one hash byte reduced modulo RANDOM_UPPER (range 0..31).
            Dim RC As Long
            ' Six positions in 10..25 derived from key characters 4 through 9. The characters at
            ' these positions supply CombinationID and KeyCombination and are excluded from the
            ' check string.
            Dim OffSetPos(0 To 5) As Integer

            ' ValueLen is the numeric form of the hex string built from KeyCombination. Only its
            ' lowest bit is tested.
            Dim ValueLen As Long

            'Do some checks on the key...
            Dim CSHA256 As CSHA256

            'First make sure the key is the correct length
            If (Len(sKey) <> 25) And (Len(sKey) <> 29) Then

                ' Every other length is rejected before any parsing. Len of Nothing is 0, so a
                ' missing key also ends up here.
                IsKeyOK = False

            Else

                'Is the key in the full format, or just in the "NF9K4-BJHJE-" format?
                Dim keyArray(0 To 4) As String
                ' The 29-character form holds five five-character groups, each followed by one
                ' separator character, so the groups start at 1, 7, 13, 19 and 25. Extracting them
                ' drops the separators whatever they are.
                If Len(sKey) = 29 Then
                    keyArray(0) = Mid$(sKey, 1, 5)
                    keyArray(1) = Mid$(sKey, 7, 5)
                    keyArray(2) = Mid$(sKey, 13, 5)
                    keyArray(3) = Mid$(sKey, 19, 5)
                    keyArray(4) = Mid$(sKey, 25, 5)
                    ' Joining the five groups with no delimiter gives the 25-character form, so
                    ' all later position arithmetic assumes 25 characters.
                    sKey = Join(keyArray, "")
                End If

                'First get the ProductID out...
                Dim ProductID As String = ""
                ' The first nine characters form the product part. They feed the hash directly,
                ' and their positions 4 through 9 also select the offsets below.
                ProductID = Mid$(sKey, 1, 9)

                'And get the Combination
                Dim CombinationID As String = ""
                ' KeyCombination gathers four characters chosen by OffSetPos(2) through
                ' OffSetPos(5). It is hashed and later turned into the parity value.
                Dim KeyCombination As String = ""

                ' Two passes read key positions 4 and 5. They fill OffSetPos(0) and OffSetPos(1)
                ' and pick the two CombinationID characters.
                For I = 1 To 2

                    ' The alphabet index (1..32) taken modulo 16 gives 0..15; adding 1 and then 9
                    ' gives a position in 10..25. Example: a character at alphabet index 20 gives
                    ' 20 mod 16 = 4, so the position is 9 + 5 = 14. A character not in the
                    ' alphabet yields InStr 0, which gives position 10.
                    OffSetPos(I - 1) = 9 + ((InStr(VALID_CHARS, Mid$(sKey, (I + 3), 1)) Mod 16) + 1)
                    ' Reads the key character at the derived position. That character is removed
                    ' from the check string later, so it works both as data and as a hole.
                    CombinationID = CombinationID & Mid$(sKey, OffSetPos(I - 1), 1)

                Next

                'Then the Key
                For I = 1 To 4

                    ' The same mapping applied to key positions 6 through 9, filling OffSetPos(2)
                    ' through OffSetPos(5). The I + 1 index keeps these four slots after the two
                    ' used above.
                    OffSetPos(I + 1) = 9 + ((InStr(VALID_CHARS, Mid$(sKey, (I + 5), 1)) Mod 16) + 1)
                    ' Appends the selected character. The order of the four characters matters,
                    ' because the parity test below treats odd and even positions differently.
                    KeyCombination = KeyCombination & Mid$(sKey, OffSetPos(I + 1), 1)

                Next

                'Create a new instance of our SHA class...
                CSHA256 = New CSHA256

                'use the CSHA class to create the hash
                Hashed = CSHA256.SHA256Str(m_StrAppSecredID & ProductID & CombinationID & KeyCombination & sEMail)

                'Destroy that instance of the class
                CSHA256 = Nothing

                'Create our validation string...
                For I = 1 To 10

                    ' Pairs of characters 1-2, 3-4, …, 19-20 are parsed as hexadecimal, so only
                    ' the first ten bytes of the hash text are used. Example: "A7" is 167, and 167
                    ' mod 32 = 7, so RC + 1 = 8 selects the eighth alphabet character.
                    RC = CLng("&H" & Mid$(Hashed, ((I * 2) - 1), 2)) Mod RANDOM_UPPER
                    ' Builds the ten-character check string, one alphabet character per hash byte,
                    ' in hash order.
                    Final = Final & Mid$(VALID_CHARS, (RC + 1), 1)

                Next

                'Then find out what the key REALLY is...
                '...remove any random character...
                '...also reject anything at the beginning...
                For I = 10 To 25

                    ' Positions 10 through 25 are sixteen characters. With six distinct offsets,
                    ' ten characters remain, matching the length of Final. If two offsets
                    ' coincide, more than ten characters survive and the comparison cannot
                    ' succeed.
                    If (I <> OffSetPos(0)) And (I <> OffSetPos(1)) And (I <> OffSetPos(2)) And (I <> OffSetPos(3)) And (I <> OffSetPos(4)) And (I <> OffSetPos(5)) Then
                        ' Kept characters stay in key order, so the check string must appear in
                        ' the key in that order, spread around the offset positions.
                        Ch = Ch & Mid$(sKey, I, 1)
                    End If

                Next

                'Do they match?
                IsKeyOK = (Ch = Final)

                'If they match then check if the key is valid
                'create a long from the key portion of the string
                'If it equals zero or is nothing then the key is invalid
                'All valid keys should contain ODD numbers in the key
                'All invalid keys should contain EVEN numbers
                If (IsKeyOK = True) Then

                    ' Hashed is cleared so it can collect hex digits for the parity test.
                    Hashed = ""

                    ' Converts each of the four KeyCombination characters to a number from its
                    ' alphabet index and appends that number as hexadecimal text.
                    For I = 1 To 4

                        ' Even positions (2 and 4) subtract an extra 16 from the zero-based index.
                        ' This changes the digits but not the parity of the value.
                        If (I Mod 2 = 0) Then
                            ' For characters whose index is above 16, the result is a small
                            ' non-negative number, whose Hex form is one or two digits.
                            Hashed = Hashed & Hex(InStr(VALID_CHARS, Mid(KeyCombination, I, 1)) - 16 - 1)
                        Else
                            ' Odd positions use the plain zero-based alphabet index. Example:
                            ' index 12 gives 11, which Hex renders as "B".
                            Hashed = Hashed & Hex(InStr(VALID_CHARS, Mid(KeyCombination, I, 1)) - 1)
                        End If

                    Next

                    ' The "&H" prefix makes CLng below parse the concatenated digits as one
                    ' hexadecimal number.
                    KeyCombination = "&H" & Hashed

                    ' Because the digits are concatenated, the low bit of ValueLen equals the low
                    ' bit of the last hex digit appended, which comes from the fourth
                    ' KeyCombination character.
                    ValueLen = CLng(KeyCombination)

                    ' Only odd values pass. A key whose check string matched can still be rejected
                    ' here.
                    If ((ValueLen And &H1&) <> &H0&) Then
                        IsKeyOK = True
                    Else
                        IsKeyOK = False
                    End If

                End If

            End If

        End Function

    End Class


#End Region

#Region "technical analysis functions"

#Region "Undefined value type declarations"

    Public Enum axltaUndefinedValueType

        axltaUndefNegativeInfinity = -1
        axltaUndefNull = 0
        axltaUndefPositiveInfinity = 1

    End Enum

    ''' <summary>
    ''' Backing field for UndefinedValue. It starts at 0, so by default undefined leading entries
    ''' cannot be told apart from computed zeros.
    ''' </summary>
    Private m_dblUndefinedValue As Double = 0
    ''' <summary>
    ''' Value written into result positions that have no complete window, such as the first Lag − 1
    ''' entries of MovAvg. CumulativeSum also compares inputs against it to decide where a running
    ''' total restarts, so set it before calling and keep it the same across chained calls.
    ''' </summary>
    Public Property UndefinedValue() As Double
        Get
            Return m_dblUndefinedValue
        End Get
        Set(ByVal Value As Double)
            m_dblUndefinedValue = Value
        End Set
    End Property

#End Region

#Region "Moving average type declarations"

    ''' <summary>
    ''' Selects the averaging routine in BollingerBand, EaseOfMovement, Envelope, BalanceOfPower,
    ''' the price and volume oscillators, QstickIndicator and CCI. axltaMovNone is accepted only by
    ''' EaseOfMovement and BalanceOfPower, where it means "no smoothing". The other callers throw
    ''' AXLTAUnknownMovingAverageTypeException for it.
    ''' </summary>
    Enum axltaMovingAverageType

        axltaMovNone = 0
        axltaMovSimple = 1
        axltaMovExponential = 2
        axltaMovLinearWeighted = 3

    End Enum

#End Region

#Region "Buy keep sell flag declarations"

    Enum axltaBuyKeepSellFlag

        axltaSell = -1
        axltaKeep = 0
        axltaBuy = 1

    End Enum

#End Region

#Region "Bill Williams profit unity flag type declarations"

    ''' <summary>
    ''' Codes that BillWilliamsProfitunity stores as Doubles in its result array. They compare
    ''' bar-to-bar changes in range per volume and in volume.
    ''' </summary>
    Enum axltaBillWilliamsProfitunityFlag

        axltaGreenBar = 0
        axltaSquatBar = 1
        axltaFadeBar = 2
        axltaFakeBar = 3

    End Enum

#End Region

    ''' <summary>
    ''' Simple moving average kept with a running sum, so each step costs one add and one subtract
    ''' instead of a full window scan. Output i, for i ≥ Lag − 1, is the mean of inputs i − Lag + 1
    ''' through i. Example: Lag 3 on 2, 4, 6, 8 gives undefined, undefined, 4, 6.
    ''' </summary>
    Public Function MovAvg( _
                            ByVal MAIn() As Double, _
                            ByVal Lag As Long _
                          ) As Double()

        '------------------------------------------------------------------------------
        'MovAvg
        '-------------------------------------------------------------------------------------------------------
        'This function implements Moving Average indicator (MA)
        '-------------------------------------------------------------------------------------------------------
        '(*) - Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim MovAvgIndex As Long
        Dim Result() As Double
        Dim MovAvgSum As Double
        Dim MAInBound As Long

        ' The input's real upper bound. It may be lowered below, and Result is sized from the
        ' lowered value, so restricted callers get at most 41 outputs.
        MAInBound = UBound(MAIn)

        ' Restriction clamp. Elements beyond index 40 are neither read nor returned while the
        ' instance is unlicensed.
        If m_bRestricted Then
            If MAInBound > axlTAMaxRestrictedArraySize Then
                MAInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag must lie between 1 and the element count. Lag 1 returns the input values, and a Lag
        ' larger than the count throws before any array access.
        If MAInBound + 1 < Lag Or Lag < 1 Then
            Throw New AXLTAParametersNotValidException
        End If

        ' ReDim zero-fills Result, and every position is then assigned by one of the two loops.
        ReDim Result(MAInBound)

        MovAvgSum = 0
        ' Primes the sum with the first Lag − 1 values. Their outputs are undefined because the
        ' window is not yet full.
        For MovAvgIndex = 0 To Lag - 2
            MovAvgSum = MovAvgSum + MAIn(MovAvgIndex)
            Result(MovAvgIndex) = m_dblUndefinedValue
        Next MovAvgIndex
        ' From the first full window onward, adding the newest value gives a sum of exactly Lag
        ' values.
        For MovAvgIndex = Lag - 1 To MAInBound
            MovAvgSum = MovAvgSum + MAIn(MovAvgIndex)
            ' Divides by Lag, not by the count seen so far. That is correct here because the sum
            ' always holds Lag values at this point.
            Result(MovAvgIndex) = MovAvgSum / Lag
            ' Removes the oldest value of the current window, so the sum holds Lag − 1 values when
            ' the next iteration adds its newest one. Example: Lag 3 at index 2 subtracts input 0.
            MovAvgSum = MovAvgSum - MAIn(MovAvgIndex - Lag + 1)
        Next MovAvgIndex

        MovAvg = Result

    End Function

    ''' <summary>
    ''' Exponential moving average with smoothing factor 2 / (Lag + 1), seeded with the first input.
    ''' The average is updated through the undefined leading positions too, so the first reported
    ''' value at Lag − 1 already reflects Lag − 1 updates. Example: Lag 3 (factor 0.5) on 2, 4, 6
    ''' gives 3 at index 1 (hidden) and 4.5 at index 2.
    ''' </summary>
    Public Function ExpMovAvg( _
                               ByVal EMAIn() As Double, _
                               ByVal Lag As Long _
                             ) As Double()

        '--------------------------------------------------------------------------------------------------
        'ExpMovAvg
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Exponential Moving Average indicator (EMA)
        '-------------------------------------------------------------------------------------------------------------
        '(*) - Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim ExpMovAvgIndex As Long
        Dim Result() As Double
        Dim Yprev As Double
        Dim Factor As Double
        Dim EMAInBound As Long

        EMAInBound = UBound(EMAIn)

        If m_bRestricted Then
            If EMAInBound > axlTAMaxRestrictedArraySize Then
                EMAInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag must be at least 2 and no larger than the element count. Lag 1 would give factor 1,
        ' which just copies the input.
        If EMAInBound + 1 < Lag Or Lag <= 1 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(EMAInBound)

        ' Example: Lag 12 gives 2 / 13 ≈ 0.1538, and Lag 26 gives 2 / 27 ≈ 0.0741. A larger Lag
        ' means slower smoothing.
        Factor = 2 / (Lag + 1)

        ' The seed is input 0 itself, not an average of several values, so early outputs lean
        ' toward the first element.
        Yprev = EMAIn(0)

        ' Index 0 never has a defined value, even for Lag 2.
        Result(0) = m_dblUndefinedValue

        ' For Lag 2 this loop is empty, and the first defined value comes at index 1 after one
        ' update from the seed.
        For ExpMovAvgIndex = 1 To Lag - 2
            Result(ExpMovAvgIndex) = m_dblUndefinedValue
            ' Standard recursive update: new = input · factor + previous · (1 − factor). It runs
            ' even though the output here is undefined.
            Yprev = EMAIn(ExpMovAvgIndex) * Factor + Yprev * (1 - Factor)
        Next ExpMovAvgIndex

        ' From Lag − 1 onward, each updated value is reported.
        For ExpMovAvgIndex = Lag - 1 To EMAInBound
            Yprev = EMAIn(ExpMovAvgIndex) * Factor + Yprev * (1 - Factor)
            ' Yprev carries over between iterations, so this loop must run after the priming loop
            ' and in increasing index order.
            Result(ExpMovAvgIndex) = Yprev
        Next ExpMovAvgIndex

        ExpMovAvg = Result

    End Function

    ''' <summary>
    ''' Exponential moving average with a caller-supplied factor and no window check. It is defined
    ''' from index 1 onward. Result(0) is always 0, whatever UndefinedValue is set to. Example:
    ''' factor 0.5 on 2, 4, 6 gives 0, 3, 4.5.
    ''' </summary>
    Public Function ExpMovAvgFactor( _
                                     ByVal EMAIn() As Double, _
                                     ByVal Factor As Double _
                                   ) As Double()

        '------------------------------------------------------------------------------
        'ExpMovAvgFactor
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Exponential Moving Average indicator (EMA). Factor is given as argument.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim ExpMovAvgIndex As Long
        Dim Result() As Double
        Dim Yprev As Double
        Dim EMAInBound As Long

        EMAInBound = UBound(EMAIn)

        If m_bRestricted Then
            If EMAInBound > axlTAMaxRestrictedArraySize Then
                EMAInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' The result has the clamped bound. The Factor value is not validated, so 0 freezes the
        ' average at the seed and 1 copies the input.
        ReDim Result(EMAInBound)

        ' Seeded with the first input, as in ExpMovAvg, but the seed itself is not reported.
        Yprev = EMAIn(0)

        Result(0) = 0

        ' Every index from 1 is defined. A one-element input leaves only Result(0).
        For ExpMovAvgIndex = 1 To EMAInBound
            Yprev = EMAIn(ExpMovAvgIndex) * (Factor) + Yprev * (1 - Factor)
            Result(ExpMovAvgIndex) = Yprev
        Next ExpMovAvgIndex

        ExpMovAvgFactor = Result

    End Function

    ''' <summary>
    ''' Difference of two EMAs of the same input, fast minus slow in argument order. It is undefined
    ''' until the larger lag's first defined index. Lag validation happens inside the two ExpMovAvg
    ''' calls. Example: the defaults 12 and 26 give the first defined value at index 25.
    ''' </summary>
    Public Function ExpMovAvgDiff( _
                                   ByVal EMADIn() As Double, _
                                   Optional ByVal Lag1 As Long = 12, _
                                   Optional ByVal Lag2 As Long = 26 _
                                 ) As Double()

        '-----------------------------------------------------------------------------------------------------------
        'ExpMovAvgDiff
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Exponential Moving Average difference indicator (EMAD).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim Result() As Double
        Dim EMADIndex As Long
        Dim EMADLag As Long
        Dim Buff1InBound As Long

        ' Each call clamps and validates independently, so both buffers share the clamped bound of
        ' the input.
        Buff1 = ExpMovAvg(EMADIn, Lag1)
        Buff2 = ExpMovAvg(EMADIn, Lag2)

        ' Taken from an already clamped buffer, so the clamp below changes nothing. It is kept for
        ' the same guarantee as the other functions.
        Buff1InBound = UBound(Buff1)

        If m_bRestricted Then
            If Buff1InBound > axlTAMaxRestrictedArraySize Then
                Buff1InBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ReDim Result(Buff1InBound)

        ' The larger lag decides where both EMAs are defined. Before that index, at least one of
        ' them holds the fill value.
        EMADLag = IIf(Lag1 < Lag2, Lag2, Lag1)

        ' Example: Lag1 12 and Lag2 26 fill indices 0 through 24.
        For EMADIndex = 0 To EMADLag - 2
            Result(EMADIndex) = m_dblUndefinedValue
        Next EMADIndex

        ' Subtracts index by index. Both buffers have the same bound, so no index is out of range.
        For EMADIndex = EMADLag - 1 To Buff1InBound
            Result(EMADIndex) = Buff1(EMADIndex) - Buff2(EMADIndex)
        Next EMADIndex

        ExpMovAvgDiff = Result

    End Function

    ''' <summary>
    ''' Difference of two simple moving averages, fast minus slow in argument order. It follows the
    ''' same layout as ExpMovAvgDiff: undefined until the larger lag minus one. MovAvg validates
    ''' both lags.
    ''' </summary>
    Public Function MovAvgDiff( _
                                ByVal MADIn() As Double, _
                                Optional ByVal Lag1 As Long = 12, _
                                Optional ByVal Lag2 As Long = 26 _
                              ) As Double()

        '--------------------------------------------------------------------------------------------------------
        'MovAvgDiff
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Moving Average difference indicator (MAD)
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim Result() As Double
        Dim MADIndex As Long
        Dim MADLag As Long
        Dim Buff1InBound As Long

        ' MovAvg throws AXLTAParametersNotValidException if either lag exceeds the element count
        ' or is below 1.
        Buff1 = MovAvg(MADIn, Lag1)
        Buff2 = MovAvg(MADIn, Lag2)

        Buff1InBound = UBound(Buff1)

        If m_bRestricted Then
            If Buff1InBound > axlTAMaxRestrictedArraySize Then
                Buff1InBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ReDim Result(Buff1InBound)

        ' Example: Lag1 5 and Lag2 10 give the first defined output at index 9.
        MADLag = IIf(Lag1 < Lag2, Lag2, Lag1)

        For MADIndex = 0 To MADLag - 2
            Result(MADIndex) = m_dblUndefinedValue
        Next MADIndex

        ' Example: with MA(5) = 12 and MA(10) = 11 at index 9, the output is 1.
        For MADIndex = MADLag - 1 To Buff1InBound
            Result(MADIndex) = Buff1(MADIndex) - Buff2(MADIndex)
        Next MADIndex

        MovAvgDiff = Result

    End Function

    ''' <summary>
    ''' Difference of two fixed-factor EMAs from ExpMovAvgFactor. Every index, including 0, gets a
    ''' value, and index 0 is 0 − 0 = 0. The defaults 0.15 and 0.075 put the faster average first.
    ''' </summary>
    Public Function ExpMovAvgFactorDiff( _
                                         ByVal EMAFDIn() As Double, _
                                         Optional ByVal LagFactor1 As Double = 0.15, _
                                         Optional ByVal LagFactor2 As Double = 0.075 _
                                       ) As Double()

        '------------------------------------------------------------------------------
        'ExpMovAvgFactorDiff
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Exponential Moving Average indicator (EMA), difference of two average.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim EMAFDIndex As Long
        Dim Result() As Double
        Dim Buff1InBound As Long

        ' ExpMovAvgFactor does no validation, so any factor values are accepted.
        Buff1 = ExpMovAvgFactor(EMAFDIn, LagFactor1)
        Buff2 = ExpMovAvgFactor(EMAFDIn, LagFactor2)

        Buff1InBound = UBound(Buff1)

        If m_bRestricted Then
            If Buff1InBound > axlTAMaxRestrictedArraySize Then
                Buff1InBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ReDim Result(Buff1InBound)

        ' No undefined leading region: all positions from 0 to the clamped bound are differences.
        For EMAFDIndex = 0 To Buff1InBound
            Result(EMAFDIndex) = Buff1(EMAFDIndex) - Buff2(EMAFDIndex)
        Next EMAFDIndex

        ExpMovAvgFactorDiff = Result

    End Function

    ''' <summary>
    ''' Fast EMA minus slow EMA, undefined before the larger lag minus one. When Lag1 is exactly 12,
    ''' the fast line uses ExpMovAvgFactor with factor 0.15 instead of ExpMovAvg. When Lag2 is
    ''' exactly 26, the slow line uses factor 0.075. Any other lag goes through ExpMovAvg with
    ''' factor 2 / (lag + 1).
    ''' </summary>
    Public Function MACD( _
                          ByVal MACDIn() As Double, _
                          Optional ByVal Lag1 As Long = 12, _
                          Optional ByVal Lag2 As Long = 26 _
                        ) As Double()

        '------------------------------------------------------------------------------
        'MACD
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Moving Average Convergence/Divergence indicator (MACD) with standard smoothing 
        'values of 12 and 26 bars.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim Buff1() As Double
        Dim MACDIndex As Long
        Dim Buff2() As Double
        Dim Result() As Double
        Dim MACDLag As Long
        Dim MACDInBound As Long

        ' Resets the fast buffer before one of the two branches below assigns it.
        Buff1 = Nothing

        MACDInBound = UBound(MACDIn)

        If m_bRestricted Then
            If MACDInBound > axlTAMaxRestrictedArraySize Then
                MACDInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' The larger lag decides both the length check and the undefined prefix.
        MACDLag = IIf(Lag1 < Lag2, Lag2, Lag1)
        ' Checks only the element count. The ExpMovAvg branches also reject lags below 2, but the
        ' ExpMovAvgFactor branches accept any array.
        If MACDInBound + 1 < MACDLag Then
            Throw New AXLTAParametersNotValidException
        End If

        ' So we calculate Fast Moving Average...
        If Lag1 = 12 Then

            ' Lag 12 path: a fixed-factor EMA that is defined from index 1. Its early values are
            ' hidden by the undefined prefix below.
            Buff1 = ExpMovAvgFactor(MACDIn, 0.15)

        Else

            ' Any other Lag1: a lag-based EMA. It throws if Lag1 is below 2.
            Buff1 = ExpMovAvg(MACDIn, Lag1)

        End If

        ' and Slow Moving Average..
        If Lag2 = 26 Then

            ' Lag 26 path: a fixed-factor slow EMA with factor 0.075.
            Buff2 = ExpMovAvgFactor(MACDIn, 0.075)

        Else

            Buff2 = ExpMovAvg(MACDIn, Lag2)

        End If

        ' and then MACD
        MACDInBound = UBound(Buff1)
        ' Sized from the fast buffer, which already carries the clamped bound.
        ReDim Result(MACDInBound)
        ' Example: defaults 12 and 26 fill indices 0 through 24 with UndefinedValue.
        For MACDIndex = 0 To MACDLag - 2
            Result(MACDIndex) = m_dblUndefinedValue
        Next MACDIndex
        ' Both buffers have the same clamped bound, so indexing them together stays in range.
        For MACDIndex = MACDLag - 1 To MACDInBound
            Result(MACDIndex) = Buff1(MACDIndex) - Buff2(MACDIndex)
        Next MACDIndex
        MACD = Result

    End Function

    ''' <summary>
    ''' Relative strength index over a sliding window of Lag − 1 price changes, spanning Lag values:
    ''' 100 − 100 / (1 + gains / losses). Gains and losses are running sums updated incrementally.
    ''' Example: Lag 3 on 1, 2, 1 has one gain of 1 and one loss of 1, so the value at index 2 is
    ''' 50.
    ''' </summary>
    Public Function RSI(ByVal RSIIn() As Double, ByVal Lag As Long) As Double()

        '------------------------------------------------------------------------------
        'RSI
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Relative Strength Index indicator (RSI)
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim RSIIndex As Long
        Dim Buff1 As Double
        Dim Buff2 As Double
        Dim Result() As Double
        Dim RSIInBound As Long

        ' Buff1 is the sum of upward moves and Buff2 the sum of downward moves, both kept as
        ' positive numbers.
        Buff1 = 0
        Buff2 = 0

        RSIInBound = UBound(RSIIn)

        If m_bRestricted Then
            If RSIInBound > axlTAMaxRestrictedArraySize Then
                RSIInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag must be at least 2, because a window needs at least one change.
        If RSIInBound + 1 < Lag Or Lag < 2 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(RSIInBound)
        ' Index 0 has no previous value, so no change can be measured there.
        Result(0) = m_dblUndefinedValue

        ' Adds changes 1 through Lag − 2. The change that completes the first window is added in
        ' the main loop.
        For RSIIndex = 1 To Lag - 2
            If RSIIn(RSIIndex) > RSIIn(RSIIndex - 1) Then
                Buff1 = Buff1 + RSIIn(RSIIndex) - RSIIn(RSIIndex - 1)
            ElseIf RSIIn(RSIIndex) < RSIIn(RSIIndex - 1) Then
                Buff2 = Buff2 + RSIIn(RSIIndex - 1) - RSIIn(RSIIndex)
            End If
            ' These indices cannot have a full window of changes yet.
            Result(RSIIndex) = m_dblUndefinedValue
        Next RSIIndex

        ' Each pass adds the newest change, emits a value, then removes the oldest change. The
        ' sums therefore always cover the Lag − 1 changes ending at the current index when the
        ' value is computed.
        For RSIIndex = Lag - 1 To RSIInBound

            If RSIIn(RSIIndex) > RSIIn(RSIIndex - 1) Then
                Buff1 = Buff1 + RSIIn(RSIIndex) - RSIIn(RSIIndex - 1)
            ElseIf RSIIn(RSIIndex) < RSIIn(RSIIndex - 1) Then
                Buff2 = Buff2 + RSIIn(RSIIndex - 1) - RSIIn(RSIIndex)
            End If

            ' With no losses in the window, nothing is written, and the element keeps the 0 from
            ' ReDim.
            If Buff2 <> 0 Then
                ' Example: gains 3, losses 1 gives RS 3, so the value is 100 − 25 = 75.
                Result(RSIIndex) = 100.0# - (100.0# / (1 + Buff1 / Buff2))
            End If

            ' The change leaving the window is the one ending at index RSIIndex − Lag + 2.
            ' Example: Lag 3 at index 2 removes the change from index 0 to 1.
            If RSIIn(RSIIndex - Lag + 2) > RSIIn(RSIIndex - Lag + 1) Then
                ' Written as −new + old, which is the same as subtracting the positive gain that
                ' entered earlier.
                Buff1 = Buff1 - RSIIn(RSIIndex - Lag + 2) + RSIIn(RSIIndex - Lag + 1)
            ElseIf RSIIn(RSIIndex - Lag + 2) < RSIIn(RSIIndex - Lag + 1) Then
                ' Subtracts the loss magnitude old − new that was added when this change entered
                ' the window.
                Buff2 = Buff2 - RSIIn(RSIIndex - Lag + 1) + RSIIn(RSIIndex - Lag + 2)
            End If

        Next RSIIndex

        RSI = Result

    End Function

    ''' <summary>
    ''' RSI with Wilder smoothing. Gains and losses are first summed over the first Lag changes,
    ''' then each new change is blended in as sum · (Lag − 1) / Lag + change. The sums therefore
    ''' stay Lag times the smoothed averages, and their ratio equals the ratio of the averages. With
    ''' no losses in play, the value is set to 0.
    ''' </summary>
    Public Function WilderRSI(ByVal RSIIn() As Double, ByVal Lag As Long) As Double()

        '------------------------------------------------------------------------
        'WilderRSI
        '-------------------------------------------------------------------------------------------------------------
        'Wilder's RSI differs in a way it is doing smoothing and not average.
        'Here is the source code for it:
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim Buff1 As Double
        Dim Buff2 As Double
        Dim RSIIndex As Long
        Dim Result() As Double
        Dim RSIInBound As Long

        RSIInBound = UBound(RSIIn)

        If m_bRestricted Then
            If RSIInBound > axlTAMaxRestrictedArraySize Then
                RSIInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag must be at least 2 and no larger than the element count. The post-seed steps run
        ' only when at least Lag + 1 values exist.
        If RSIInBound + 1 < Lag Or Lag < 2 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(RSIInBound)

        Result(0) = m_dblUndefinedValue

        Buff1 = 0
        Buff2 = 0

        ' Sums the first Lag − 1 changes (indices 1 through Lag − 1). The positions stay
        ' undefined, but index Lag − 1 is overwritten just below.
        For RSIIndex = 1 To Lag - 1
            If RSIIn(RSIIndex) > RSIIn(RSIIndex - 1) Then
                Buff1 = Buff1 + RSIIn(RSIIndex) - RSIIn(RSIIndex - 1)
            ElseIf RSIIn(RSIIndex) < RSIIn(RSIIndex - 1) Then
                Buff2 = Buff2 + RSIIn(RSIIndex - 1) - RSIIn(RSIIndex)
            End If
            Result(RSIIndex) = m_dblUndefinedValue
        Next RSIIndex

        ' The first reported value uses plain sums over Lag − 1 changes, as in RSI.
        If Buff2 <> 0 Then
            Result(Lag - 1) = 100.0# - (100.0# / (1 + Buff1 / Buff2))
        Else
            ' No losses yet gives 0, and this is written explicitly rather than left as the ReDim
            ' zero.
            Result(Lag - 1) = 0
        End If

        ' Skipped when the input has exactly Lag elements. The result then has only the seed value
        ' at Lag − 1.
        If Lag <= RSIInBound Then

            ' Adds the Lag-th change unsmoothed, so the sums now cover Lag changes before
            ' smoothing starts.
            If RSIIn(Lag) > RSIIn(Lag - 1) Then
                Buff1 = Buff1 + RSIIn(Lag) - RSIIn(Lag - 1)
            ElseIf RSIIn(RSIIndex) < RSIIn(RSIIndex - 1) Then
                Buff2 = Buff2 + RSIIn(Lag - 1) - RSIIn(Lag)
            End If

            If Buff2 <> 0 Then
                Result(Lag) = 100.0# - (100.0# / (1 + Buff1 / Buff2))
            Else
                Result(Lag) = 0
            End If

            ' From here on, each step decays both sums by (Lag − 1) / Lag and adds only the new
            ' change to the side it belongs to.
            For RSIIndex = Lag + 1 To RSIInBound

                If RSIIn(RSIIndex) > RSIIn(RSIIndex - 1) Then
                    ' Example: Lag 14, gain sum 28 and a rise of 2 give 28 · 13 / 14 + 2 = 28.
                    Buff1 = Buff1 * (Lag - 1) / (Lag) + (RSIIn(RSIIndex) - RSIIn(RSIIndex - 1))
                Else
                    Buff1 = Buff1 * (Lag - 1) / (Lag)
                End If

                If RSIIn(RSIIndex) < RSIIn(RSIIndex - 1) Then
                    ' Losses decay the same way. A rising bar only decays this sum.
                    Buff2 = Buff2 * (Lag - 1) / (Lag) + (RSIIn(RSIIndex - 1) - RSIIn(RSIIndex))
                Else
                    Buff2 = Buff2 * (Lag - 1) / (Lag)
                End If

                ' Because both sums carry the same factor Lag, this ratio is the ratio of the
                ' smoothed averages.
                If Buff2 <> 0 Then
                    Result(RSIIndex) = 100.0# - (100.0# / (1 + Buff1 / Buff2))
                Else
                    ' All-gains or flat stretches with no losses give 0 here.
                    Result(RSIIndex) = 0
                End If

            Next RSIIndex
        End If

        WilderRSI = Result

    End Function

    ''' <summary>
    ''' Second-difference style indicator: (recent change − earlier change) / Lag², where both
    ''' changes span Lag − 1 steps and share the midpoint i − Lag + 1. It needs 2·Lag − 1 elements.
    ''' Example: Lag 2 on 1, 2, 4 gives ((4 − 2) − (2 − 1)) / 4 = 0.25 at index 2.
    ''' </summary>
    Public Function Acceleration(ByVal AccIn() As Double, ByVal Lag As Long) As Double()
        '---------------------------------------------------------------------------------
        'Acceleration
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Acceleration Technical Indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in body
        '-----------------

        Dim AccIndex As Long
        Dim ResultBuffer() As Double
        Dim AccInBound As Long

        AccInBound = UBound(AccIn)

        If m_bRestricted Then
            If AccInBound > axlTAMaxRestrictedArraySize Then
                AccInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag below 2 would make both changes zero-length. The count check guarantees index i −
        ' 2·(Lag − 1) is at least 0 for the first computed output.
        If Lag < 2 Or AccInBound + 1 < 2 * Lag - 1 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim ResultBuffer(AccInBound)

        'fill not defined values
        For AccIndex = 0 To 2 * (Lag - 1) - 1
            ResultBuffer(AccIndex) = m_dblUndefinedValue
        Next AccIndex

        ' Runs from the end down to 2·(Lag − 1). Each value depends only on inputs, so the
        ' direction does not change the results.
        For AccIndex = AccInBound To 2 * (Lag - 1) Step -1
            ' Three samples are read: the current one, the midpoint Lag − 1 back and the start
            ' 2·(Lag − 1) back. Example: Lag 3 at index 4 reads indices 4, 2 and 0.
            ResultBuffer(AccIndex) = (AccIn(AccIndex) - AccIn(AccIndex - Lag + 1) - (AccIn(AccIndex - Lag + 1) - AccIn(AccIndex - 2 * (Lag - 1)))) / (Lag * Lag)
        Next

        Acceleration = ResultBuffer

    End Function

    ''' <summary>
    ''' Running accumulation/distribution total. Each bar adds its close-location value times its
    ''' volume. Flat bars (high equal to low) leave the total unchanged, and every bar, including
    ''' the first, gets a defined value.
    ''' </summary>
    Public Function AccumulationDistribution(ByVal HLOCV(,) As Double) As Double()

        '---------------------------------------------------------------------------------
        'AccumulationDistribution
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic accumulation/distribution technical indicator.
        'Accumulation-Distribution does not rely just on price but takes into account the actual volume for a period.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        '-------------------------------------------------------------------------------------------------------------

        'Add-in body
        '--------------------


        Dim AccArrayBound As Long
        Dim ItemIndex As Long
        Dim ItemIndexBound As Long

        Dim dblAccum As Double
        Dim dblPrevAccum As Double

        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim Result() As Double

        ' UBound without a dimension reads the first dimension, which must have upper bound 4:
        ' five rows for high, low, open, close and volume.
        AccArrayBound = UBound(HLOCV)
        ' The second dimension indexes bars. Its bound sets the result size after clamping.
        ItemIndexBound = UBound(HLOCV, 2)

        ' Only bars 0 through 40 are read when restricted, and the running total stops there.
        If m_bRestricted Then
            If ItemIndexBound > axlTAMaxRestrictedArraySize Then
                ItemIndexBound = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        ' The row count is checked after the row indices are set and before any data access. A
        ' matrix with any other number of rows throws.
        If AccArrayBound <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(ItemIndexBound)

        dblAccum = 0
        dblPrevAccum = 0
        ' The total starts at 0, so the first bar's value is just its own contribution.
        For ItemIndex = 0 To ItemIndexBound
            ' Guards the division below. Bars with a zero range contribute nothing.
            If HLOCV(intHigh, ItemIndex) <> HLOCV(intLow, ItemIndex) Then
                ' Close-location value is ((C−L) − (H−C)) / (H−L), from −1 at the low to +1 at the
                ' high. Example: H 10, L 6, C 9 gives (3 − 1)/4 = 0.5, then times volume. Bars
                ' with H = L do not reach this division; they carry the running total.
                dblAccum = dblPrevAccum + ((HLOCV(intClose, ItemIndex) - HLOCV(intLow, ItemIndex) - (HLOCV(intHigh, ItemIndex) - HLOCV(intClose, ItemIndex))) / (HLOCV(intHigh, ItemIndex) - HLOCV(intLow, ItemIndex))) * HLOCV(intVolume, ItemIndex)
                dblPrevAccum = dblAccum
            Else
                ' Flat bar: the running total carries forward unchanged, and dblPrevAccum stays in
                ' step with it.
                dblPrevAccum = dblAccum
            End If
            ' Every bar reports the running total up to and including itself.
            Result(ItemIndex) = dblAccum
        Next
        AccumulationDistribution = Result

    End Function


    ''' <summary>
    ''' Running sum of the input series with no window. Example: 1, −2, 3 gives 1, −1, 2. Every
    ''' position is defined, and the sum restarts at 0 on each call.
    ''' </summary>
    Public Function AdvanceDeclineLine(ByVal ADLIn() As Double) As Double()

        '------------------------------------------------------------------------------
        'AdvanceDeclineLine
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Advancing/Declining Issues Line Technical Indicator
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim ADLIndex As Long
        ' A one-element array used purely as the accumulator cell.
        Dim Buff(0) As Double
        Dim Result() As Double
        Dim ADLInBound As Long

        ADLInBound = UBound(ADLIn)

        If m_bRestricted Then
            If ADLInBound > axlTAMaxRestrictedArraySize Then
                ADLInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ReDim Result(ADLInBound)

        Buff(0) = 0

        For ADLIndex = 0 To ADLInBound
            ' Adds the current value before storing, so each output includes its own bar.
            Buff(0) = ADLIn(ADLIndex) + Buff(0)
            Result(ADLIndex) = Buff(0)
        Next ADLIndex

        AdvanceDeclineLine = Result

    End Function

    ''' <summary>
    ''' Rolling maximum over the Lag values ending at each index, computed from the last index
    ''' backwards. Example: Lag 3 on 1, 5, 2, 3 gives undefined, undefined, 5, 5.
    ''' </summary>
    Public Function HighValue( _
                               ByVal HVIn() As Double, _
                               ByVal Lag As Long _
                             ) As Double()

        '------------------------------------------------------------------------------
        'HighValue
        '-------------------------------------------------------------------------------------------------------------
        'This function implements HighestHigh N function.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------------------------------------------------------------------

        Dim HVIndex1 As Long
        Dim HVIndex2 As Long
        Dim Max As Double
        Dim Buff() As Double
        Dim HVInBound As Long

        HVInBound = UBound(HVIn)

        If m_bRestricted Then
            If HVInBound > axlTAMaxRestrictedArraySize Then
                HVInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Only the upper bound of Lag is checked. Lag must not exceed the element count.
        If HVInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Buff(HVInBound)

        ' Seeds the scan with the last clamped element, so windows extend back from the clamped
        ' bound, not from the real end of the input.
        Max = HVIn(HVInBound)

        ' Scans the rest of the final window, Lag − 1 elements back from the end.
        For HVIndex1 = HVInBound - 1 To (HVInBound - Lag + 1) Step -1
            If Max < HVIn(HVIndex1) Then Max = HVIn(HVIndex1)
        Next HVIndex1

        ' Maximum of the window ending at the clamped last index.
        Buff(HVInBound) = Max

        ' Walks toward the front, one window per index. It stops at Lag − 1, the first index with
        ' a full window.
        For HVIndex1 = HVInBound - 1 To Lag - 1 Step -1

            ' Max was just stored into Buff(HVIndex1 + 1) on the previous pass, so this branch is
            ' taken and the window is rescanned from its newest element.
            If Max = Buff(HVIndex1 + 1) Then

                ' Restarts the maximum from the newest element of the window ending at HVIndex1.
                Max = HVIn(HVIndex1)

                ' Covers the other Lag − 1 elements of the window, down to HVIndex1 − Lag + 1.
                For HVIndex2 = HVIndex1 - 1 To HVIndex1 - Lag + 1 Step -1
                    If Max < HVIn(HVIndex2) Then
                        Max = HVIn(HVIndex2)
                    End If
                Next HVIndex2

            Else

                ' Extends the previous maximum with the one element that enters when the window
                ' moves one step toward the front.
                If Max < HVIn(HVIndex1 - Lag + 1) Then Max = HVIn(HVIndex1 - Lag + 1)

            End If

            Buff(HVIndex1) = Max

        Next HVIndex1

        ' Leading positions without a full window get the fill value. This happens last, so no
        ' earlier step reads them.
        For HVIndex1 = Lag - 2 To 0 Step -1

            Buff(HVIndex1) = m_dblUndefinedValue

        Next HVIndex1

        HighValue = Buff

    End Function

    ''' <summary>
    ''' Rolling minimum over the Lag values ending at each index, computed backwards from the last
    ''' index in the same way as HighValue. Example: Lag 2 on 4, 1, 3 gives undefined, 1, 1.
    ''' </summary>
    Public Function LowValue( _
                              ByVal LVIn() As Double, _
                              ByVal Lag As Long _
                            ) As Double()

        '------------------------------------------------------------------------------
        'LowValue
        '-------------------------------------------------------------------------------------------------------------
        'This function implements LowestLow N function.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------------------------------------------------------------------

        Dim LVIndex1 As Long
        Dim LVIndex2 As Long
        Dim Min As Double
        Dim Buff() As Double
        Dim LVInBound As Long

        LVInBound = UBound(LVIn)

        If m_bRestricted Then
            If LVInBound > axlTAMaxRestrictedArraySize Then
                LVInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        If LVInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Buff(LVInBound)

        ' Seeded with the last clamped element, with the window reaching back Lag − 1 more.
        Min = LVIn(LVInBound)
        For LVIndex1 = LVInBound - 1 To (LVInBound - Lag + 1) Step -1
            If Min > LVIn(LVIndex1) Then Min = LVIn(LVIndex1)
        Next LVIndex1
        Buff(LVInBound) = Min
        ' Front-ward walk, one full window per index down to Lag − 1.
        For LVIndex1 = LVInBound - 1 To Lag - 1 Step -1
            ' Min equals the value just stored for the next index, so this branch is taken and the
            ' window is rescanned.
            If Min = Buff(LVIndex1 + 1) Then
                Min = LVIn(LVIndex1)
                For LVIndex2 = LVIndex1 - 1 To LVIndex1 - Lag + 1 Step -1
                    If Min > LVIn(LVIndex2) Then Min = LVIn(LVIndex2)
                Next LVIndex2
            Else
                If Min > LVIn(LVIndex1 - Lag + 1) Then Min = LVIn(LVIndex1 - Lag + 1)
            End If
            Buff(LVIndex1) = Min
        Next LVIndex1
        ' Positions before Lag − 1 become UndefinedValue.
        For LVIndex1 = Lag - 2 To 0 Step -1
            Buff(LVIndex1) = m_dblUndefinedValue
        Next LVIndex1
        LowValue = Buff

    End Function

    ''' <summary>
    ''' Rolling sum of the Lag values ending at each index, kept incrementally. Example: Lag 2 on 1,
    ''' 2, 3 gives undefined, 3, 5.
    ''' </summary>
    Public Function SumLag( _
                            ByVal SIn() As Double, _
                            ByVal Lag As Long _
                          ) As Double()

        '------------------------------------------------------------------------------
        'SumLag
        '-------------------------------------------------------------------------------------------------------------
        'This function implements SumN function.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------------------------------------------------------------------

        Dim SIndex As Long
        Dim Buff() As Double
        Dim Sum As Double
        Dim SInBound As Long

        SInBound = UBound(SIn)

        If m_bRestricted Then
            If SInBound > axlTAMaxRestrictedArraySize Then
                SInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag must not exceed the element count, or the priming loop would read past the end.
        If SInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Buff(SInBound)

        ' Sums the first Lag values. Sum starts from its default of 0 because it is a fresh local.
        For SIndex = 0 To Lag - 1
            Sum = Sum + SIn(SIndex)
            Buff(SIndex) = m_dblUndefinedValue
        Next SIndex

        ' Overwrites the fill value just written at Lag − 1 with the first full-window sum.
        Buff(Lag - 1) = Sum

        ' Slides the window one step: drop the element Lag back, add the new one.
        For SIndex = Lag To SInBound
            ' Subtract then add. The order does not affect the result.
            Sum = Sum - SIn(SIndex - Lag)
            Sum = Sum + SIn(SIndex)
            Buff(SIndex) = Sum
        Next SIndex

        SumLag = Buff

    End Function

    ''' <summary>
    ''' Stochastic %K with slowing. For each bar, it takes the highest high and lowest low over Lag
    ''' bars, sums (close − lowest low) and (highest − lowest) over Slowing bars, and reports their
    ''' ratio × 100. Example: summed distances 6 and summed ranges 8 give 75. Defined from index Lag
    ''' + Slowing.
    ''' </summary>
    Public Function StochasticOscillator( _
                                          ByVal HLOCV(,) As Double, _
                                          ByVal Lag As Long, _
                                          ByVal Slowing As Long _
                                        ) As Double()

        '------------------------------------------------------------------------------
        'StochasticOscillator
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Stochastic Oscillator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        'Lag - lag
        'Slowing - slowing
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------------------------------------------------------------------

        Dim SOItemIndex As Long
        Dim HighPriceBuff() As Double
        Dim LowPriceBuff() As Double
        Dim BLowBuff() As Double
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim SOArrBound As Long
        Dim DimBound As Long

        SOArrBound = UBound(HLOCV)
        DimBound = UBound(HLOCV, 2)

        If m_bRestricted Then
            If DimBound > axlTAMaxRestrictedArraySize Then
                DimBound = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        ' Needs five rows, and at least Lag + Slowing + 1 bars, after clamping.
        If SOArrBound <> 4 Or DimBound < Lag + Slowing Then
            Throw New AXLTAParametersNotValidException
        End If

        ' Copies the high and low rows into one-dimensional arrays, because HighValue and LowValue
        ' take vectors.
        ReDim LowPriceBuff(DimBound)
        ReDim HighPriceBuff(DimBound)
        For SOItemIndex = 0 To DimBound
            LowPriceBuff(SOItemIndex) = HLOCV(intLow, SOItemIndex)
            HighPriceBuff(SOItemIndex) = HLOCV(intHigh, SOItemIndex)
        Next

        ' Replaces the copied highs with their rolling Lag-bar maxima. Entries before Lag − 1
        ' become UndefinedValue.
        HighPriceBuff = HighValue(HighPriceBuff, Lag)
        ' Rolling Lag-bar minima of the lows, kept in BLowBuff, because LowPriceBuff is reused
        ' below for a sum.
        BLowBuff = LowValue(LowPriceBuff, Lag)

        ' From the first full window on, turns the two buffers into range and close distance.
        ' Earlier entries keep the fill value.
        For SOItemIndex = Lag - 1 To DimBound
            ' Highest high − lowest low over the window. This must happen before BLowBuff is
            ' overwritten on the next line, because both read the same lowest low.
            HighPriceBuff(SOItemIndex) = HighPriceBuff(SOItemIndex) - BLowBuff(SOItemIndex)
            ' Close − lowest low for the same bar, overwriting the minimum that has just been
            ' used.
            BLowBuff(SOItemIndex) = HLOCV(intClose, SOItemIndex) - BLowBuff(SOItemIndex)
        Next

        ' Sums the close distance over Slowing bars. At indices from Lag + Slowing, every summed
        ' entry comes from the loop above.
        LowPriceBuff = SumLag(BLowBuff, Slowing)
        ' Sums the range over the same Slowing bars, so numerator and denominator cover identical
        ' windows.
        HighPriceBuff = SumLag(HighPriceBuff, Slowing)

        ReDim Result(DimBound)

        ' Marks indices 0 through Lag + Slowing − 1 as undefined.
        For SOItemIndex = 0 To Lag + Slowing - 1
            Result(SOItemIndex) = m_dblUndefinedValue
        Next

        ' Ratio of summed distance to summed range. It lies in 0..100 whenever the ranges are
        ' non-negative.
        For SOItemIndex = Lag + Slowing To DimBound
            ' A zero summed range (all bars flat) would divide by zero and is reported as 0
            ' instead.
            If HighPriceBuff(SOItemIndex) <> 0 Then
                Result(SOItemIndex) = LowPriceBuff(SOItemIndex) / HighPriceBuff(SOItemIndex) * 100
            Else
                Result(SOItemIndex) = 0
            End If
        Next

        StochasticOscillator = Result

    End Function

    ''' <summary>
    ''' Rate of change in percent over Lag steps: (x[i] − x[i − Lag]) / x[i − Lag] × 100. Example:
    ''' Lag 2 on 50, 60, 55 gives 10 at index 2. It needs at least Lag + 1 elements.
    ''' </summary>
    Function Volatility( _
                         ByVal VIn() As Double, _
                         ByVal Lag As Long _
                       ) As Double()

        '------------------------------------------------------------------------------
        'Volatility
        '------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim VIndex As Long
        Dim Result() As Double
        Dim VInBound As Long

        VInBound = UBound(VIn)

        If m_bRestricted Then
            If VInBound > axlTAMaxRestrictedArraySize Then
                VInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Compares the bound, not the count, so Lag + 1 elements are required.
        If VInBound < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(VInBound)

        ' Indices 0 through Lag − 1 have no value Lag steps back.
        For VIndex = 0 To Lag - 1
            Result(VIndex) = m_dblUndefinedValue
        Next VIndex

        For VIndex = Lag To VInBound
            ' A zero base is skipped, and that element keeps the 0 from ReDim.
            If VIn(VIndex - Lag) <> 0 Then
                Result(VIndex) = (VIn(VIndex) - VIn(VIndex - Lag)) / VIn(VIndex - Lag) * 100
            End If
        Next VIndex

        Volatility = Result

    End Function

    ''' <summary>
    ''' EMA of the Lag-step percent rate of change. The rate series is defined from index Lag. Its
    ''' defined tail is shifted to index 0, smoothed with a Lag EMA, and shifted back, so the first
    ''' value appears at 2·Lag − 1.
    ''' </summary>
    Public Function AverageOfVolumeROC( _
                                        ByVal AVROCIn() As Double, _
                                        ByVal Lag As Long _
                                      ) As Double()

        '------------------------------------------------------------------------------
        'AverageOfVolumeROC
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Average Of Volume Rate Of Change indicator (AVROC)
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim AVROCIndex As Long
        Dim VolBuff() As Double
        Dim Buff() As Double
        Dim Result() As Double
        Dim AVROCInBound As Long

        AVROCInBound = UBound(AVROCIn)

        If m_bRestricted Then
            If AVROCInBound > axlTAMaxRestrictedArraySize Then
                AVROCInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Only a loose bound. Volatility needs Lag + 1 elements, and the EMA of the shifted tail
        ' needs at least 2·Lag, so too-short inputs fail inside those calls.
        If AVROCInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ' Volatility clamps its own copy the same way, so Buff has the clamped bound.
        Buff = Volatility(AVROCIn, Lag)

        ' Holds the AVROCInBound − Lag + 1 defined rate values. This drops the undefined prefix so
        ' the EMA seeds on a real value.
        ReDim VolBuff(AVROCInBound - Lag)
        ReDim Result(AVROCInBound)
        ' VolBuff(0) receives the first defined rate, at input index Lag.
        For AVROCIndex = Lag To AVROCInBound
            VolBuff(AVROCIndex - Lag) = Buff(AVROCIndex)
        Next AVROCIndex

        ' Buff is now the EMA of the shifted series, defined from its own index Lag − 1.
        Buff = ExpMovAvg(VolBuff, Lag)

        ' Covers indices 0 through 2·Lag − 2, where the shifted EMA has no value yet.
        For AVROCIndex = 0 To Lag * 2 - 2
            Result(AVROCIndex) = m_dblUndefinedValue
        Next AVROCIndex
        For AVROCIndex = Lag * 2 - 1 To AVROCInBound
            ' Undoes the shift: output i takes EMA index i − Lag. Example: Lag 3 at index 5 reads
            ' EMA index 2, the first defined one.
            Result(AVROCIndex) = Buff(AVROCIndex - Lag)
        Next AVROCIndex

        AverageOfVolumeROC = Result

    End Function

    ''' <summary>
    ''' Counts declines among the Lag − 1 changes ending at each index (a window spanning Lag
    ''' values). Example: Lag 3 on 5, 4, 6, 3 gives undefined, undefined, 1, 1.
    ''' </summary>
    Public Function NegativeChanges( _
                                     ByVal NCIn() As Double, _
                                     ByVal Lag As Long _
                                   ) As Double()

        '-----------------------------------------------------------------------------
        'NegativeChanges - Negative Changes Counter
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Negative Changes Counter indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim NCIndex As Long
        Dim NCBuff As Double
        Dim Result() As Double
        Dim NCInBound As Long

        NCInBound = UBound(NCIn)

        If m_bRestricted Then
            If NCInBound > axlTAMaxRestrictedArraySize Then
                NCInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        If NCInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(NCInBound)
        ' Index 0 has no preceding value.
        Result(0) = m_dblUndefinedValue

        ' Counts declines among changes 1 through Lag − 1, the first full window.
        For NCIndex = 1 To Lag - 1
            If NCIn(NCIndex) < NCIn(NCIndex - 1) Then NCBuff = NCBuff + 1
            Result(NCIndex) = m_dblUndefinedValue
        Next NCIndex

        ' Overwrites the fill value at Lag − 1 with the first count.
        Result(Lag - 1) = NCBuff

        ' Each step removes the change leaving the window and adds the one entering it.
        For NCIndex = Lag To NCInBound

            ' The leaving change is from index NCIndex − Lag to NCIndex − Lag + 1. It is uncounted
            ' only if it was a decline.
            If NCIn(NCIndex - Lag + 1) < NCIn(NCIndex - Lag) Then NCBuff = NCBuff - 1
            ' The entering change is the newest one, from NCIndex − 1 to NCIndex.
            If NCIn(NCIndex) < NCIn(NCIndex - 1) Then NCBuff = NCBuff + 1
            Result(NCIndex) = NCBuff

        Next NCIndex

        NegativeChanges = Result

    End Function

    ''' <summary>
    ''' Sums the declines among the Lag − 1 changes ending at each index. The result is zero or
    ''' negative because each decline adds new − old. Example: Lag 3 on 5, 4, 6, 3 gives −1 at index
    ''' 2 and −3 at index 3.
    ''' </summary>
    Public Function NegativeChangesSum( _
                                        ByVal NCSIn() As Double, _
                                        ByVal Lag As Long _
                                      ) As Double()

        '-----------------------------------------------------------------------------
        'NegativeChangesSum
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Negative Changes Counter indicator (NCS).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------


        'Add-in function body
        '--------------------

        Dim NCSIndex As Long
        Dim NCSBuff As Double
        Dim Result() As Double
        Dim NCSInBound As Long

        NCSInBound = UBound(NCSIn)

        If m_bRestricted Then
            If NCSInBound > axlTAMaxRestrictedArraySize Then
                NCSInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        If NCSInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(NCSInBound)
        Result(0) = m_dblUndefinedValue
        For NCSIndex = 1 To Lag - 1
            ' Adds the signed drop, for example 4 − 5 = −1, only when the step is a decline.
            If NCSIn(NCSIndex) < NCSIn(NCSIndex - 1) Then NCSBuff = NCSBuff + NCSIn(NCSIndex) - NCSIn(NCSIndex - 1)
            Result(NCSIndex) = m_dblUndefinedValue
        Next NCSIndex
        ' First full-window total, placed at Lag − 1.
        Result(Lag - 1) = NCSBuff
        For NCSIndex = Lag To NCSInBound
            ' Subtracts the leaving decline's signed amount by adding back old − new.
            If NCSIn(NCSIndex - Lag + 1) < NCSIn(NCSIndex - Lag) Then NCSBuff = NCSBuff - NCSIn(NCSIndex - Lag + 1) + NCSIn(NCSIndex - Lag)
            ' Adds the entering step's signed drop if it is a decline.
            If NCSIn(NCSIndex) < NCSIn(NCSIndex - 1) Then NCSBuff = NCSBuff + NCSIn(NCSIndex) - NCSIn(NCSIndex - 1)
            Result(NCSIndex) = NCSBuff
        Next NCSIndex
        NegativeChangesSum = Result

    End Function

    ''' <summary>
    ''' Counts rises among the Lag − 1 changes ending at each index, mirroring NegativeChanges.
    ''' Example: Lag 3 on 1, 2, 3, 2 gives undefined, undefined, 2, 1.
    ''' </summary>
    Public Function PositiveChanges( _
                                     ByVal PCIn() As Double, _
                                     ByVal Lag As Long _
                                   ) As Double()

        '------------------------------------------------------------------------------
        'PositiveChanges
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Positive Changes Counter indicator (PC).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------

        Dim PCIndex As Long
        Dim PCBuff As Double
        Dim Result() As Double
        Dim PCInBound As Long

        PCInBound = UBound(PCIn)

        If m_bRestricted Then
            If PCInBound > axlTAMaxRestrictedArraySize Then
                PCInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        If PCInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(PCInBound)
        Result(0) = m_dblUndefinedValue
        ' First window: rises among changes 1 through Lag − 1. These positions stay undefined
        ' except Lag − 1.
        For PCIndex = 1 To Lag - 1
            If PCIn(PCIndex) > PCIn(PCIndex - 1) Then PCBuff = PCBuff + 1
            Result(PCIndex) = m_dblUndefinedValue
        Next PCIndex
        Result(Lag - 1) = PCBuff
        For PCIndex = Lag To PCInBound
            ' Removes the leaving change if it was a rise, then the next line adds the entering
            ' change if it is a rise.
            If PCIn(PCIndex - Lag + 1) > PCIn(PCIndex - Lag) Then PCBuff = PCBuff - 1
            If PCIn(PCIndex) > PCIn(PCIndex - 1) Then PCBuff = PCBuff + 1
            Result(PCIndex) = PCBuff
        Next PCIndex
        PositiveChanges = Result

    End Function

    ''' <summary>
    ''' Sums the rises among the Lag − 1 changes ending at each index, so the total is zero or
    ''' positive. Example: Lag 3 on 1, 3, 2, 5 gives 2 at index 2 and 3 at index 3.
    ''' </summary>
    Public Function PositiveChangesSum( _
                                        ByVal PCSIn() As Double, _
                                        ByVal Lag As Long _
                                      ) As Double()

        '-----------------------------------------------------------------------------
        'PositiveChangesSum
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Positive Changes Sum indicator (PCS).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim PCSIndex As Long
        Dim PCSBuff As Double
        Dim Result() As Double
        Dim PCSInBound As Long

        PCSInBound = UBound(PCSIn)

        If m_bRestricted Then
            If PCSInBound > axlTAMaxRestrictedArraySize Then
                PCSInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        If PCSInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(PCSInBound)
        Result(0) = m_dblUndefinedValue
        For PCSIndex = 1 To Lag - 1
            ' Adds new − old only for rising steps.
            If PCSIn(PCSIndex) > PCSIn(PCSIndex - 1) Then PCSBuff = PCSBuff + PCSIn(PCSIndex) - PCSIn(PCSIndex - 1)
            Result(PCSIndex) = m_dblUndefinedValue
        Next PCSIndex
        Result(Lag - 1) = PCSBuff
        For PCSIndex = Lag To PCSInBound
            ' Takes out the leaving rise's amount, written as −new + old.
            If PCSIn(PCSIndex - Lag + 1) > PCSIn(PCSIndex - Lag) Then PCSBuff = PCSBuff - PCSIn(PCSIndex - Lag + 1) + PCSIn(PCSIndex - Lag)
            If PCSIn(PCSIndex) > PCSIn(PCSIndex - 1) Then PCSBuff = PCSBuff + PCSIn(PCSIndex) - PCSIn(PCSIndex - 1)
            Result(PCSIndex) = PCSBuff
        Next PCSIndex
        PositiveChangesSum = Result

    End Function

    ''' <summary>
    ''' Percent change across Lag − 1 steps: (x[i] / x[i − Lag + 1] − 1) × 100. Example: Lag 3 on
    ''' 50, 55, 60 gives 20 at index 2.
    ''' </summary>
    Public Function PercentChange( _
                                   ByVal PCIn() As Double, _
                                   ByVal Lag As Long _
                                 ) As Double()

        '--------------------------------------------------------------------------------
        'PercentChange
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Percent Change indicator (PC).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim PCIndex As Long
        Dim Result() As Double
        Dim PCInBound As Long

        PCInBound = UBound(PCIn)

        If m_bRestricted Then
            If PCInBound > axlTAMaxRestrictedArraySize Then
                PCInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag must not exceed the element count. Lag 1 compares each value with itself and gives
        ' 0.
        If PCInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(PCInBound)

        ' Indices before Lag − 1 have no base Lag − 1 steps back.
        For PCIndex = 0 To Lag - 2
            Result(PCIndex) = m_dblUndefinedValue
        Next PCIndex

        For PCIndex = Lag - 1 To PCInBound
            ' A zero base is skipped, and that element stays at the ReDim 0.
            If PCIn(PCIndex - Lag + 1) <> 0 Then
                Result(PCIndex) = (PCIn(PCIndex) / PCIn(PCIndex - Lag + 1) - 1) * 100
            End If
        Next PCIndex

        PercentChange = Result

    End Function


    ''' <summary>
    ''' Absolute percent distance of each value from the first value: |100 − x[i]·100 / x[0]|.
    ''' Example: a first value of 50 gives 20 for both 60 and 40, so direction is lost.
    ''' </summary>
    Public Function Performance( _
                                 ByVal PIn() As Double _
                               ) As Double()

        '------------------------------------------------------------------------------
        'Performance
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Performance indicator (P).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim PIndex As Long
        Dim Buf As Double
        Dim Result() As Double
        Dim PInBound As Long

        PInBound = UBound(PIn)

        If m_bRestricted Then
            If PInBound > axlTAMaxRestrictedArraySize Then
                PInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Rejects an empty input, whose upper bound is −1.
        If PInBound < 0 Then
            Throw New AXLTAParametersNotValidException
        End If

        ' The first element is the fixed base for every later bar.
        Buf = PIn(0)

        ' A zero base exits before Result is created, so the function returns Nothing rather than
        ' an array.
        If Buf = 0 Then Exit Function

        ReDim Result(PInBound)
        ' Index 0 is the base itself and is reported as undefined.
        Result(0) = m_dblUndefinedValue
        For PIndex = 1 To PInBound
            ' Math.Abs makes the result non-negative whichever side of the base the value lies on.
            Result(PIndex) = Math.Abs(100 - PIn(PIndex) * 100 / Buf)
        Next PIndex

        Performance = Result

    End Function

    ''' <summary>
    ''' Number of rises minus number of falls over the Lag−1 changes ending at each index. IncCount
    ''' counts rises and DecCount counts falls.
    ''' </summary>
    Public Function PositiveNegativeChangesDiff( _
                                                 ByVal PNCDIn() As Double, _
                                                 ByVal Lag As Long _
                                               ) As Double()

        '-----------------------------------------------------------------------------
        'PositiveNegativeChangesDiff
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Positive and Negative Changes Difference indicator (PNCD).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim PNCDIndex As Long
        ' DecCount and IncCount are Doubles so that their difference is stored directly in the
        ' Double result.
        Dim DecCount As Double
        Dim IncCount As Double
        Dim Result() As Double
        Dim PNCDInBound As Long

        PNCDInBound = UBound(PNCDIn)

        If m_bRestricted Then
            If PNCDInBound > axlTAMaxRestrictedArraySize Then
                PNCDInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        If PNCDInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(PNCDInBound)

        Result(0) = m_dblUndefinedValue

        ' Counts rises and falls in the first window, changes 1 through Lag − 1. Flat steps count
        ' as neither.
        For PNCDIndex = 1 To Lag - 1
            If PNCDIn(PNCDIndex) > PNCDIn(PNCDIndex - 1) Then IncCount = IncCount + 1.0#
            If PNCDIn(PNCDIndex) < PNCDIn(PNCDIndex - 1) Then DecCount = DecCount + 1.0#
            Result(PNCDIndex) = m_dblUndefinedValue
        Next PNCDIndex

        ' Example: Lag 3 on 1, 2, 1 has one rise and one fall, giving 0 at index 2.
        Result(Lag - 1) = IncCount - DecCount

        ' Each step removes the leaving change from whichever count it was in, then adds the
        ' entering change.
        For PNCDIndex = Lag To PNCDInBound
            ' The leaving change spans indices PNCDIndex − Lag and PNCDIndex − Lag + 1.
            If PNCDIn(PNCDIndex - Lag + 1) > PNCDIn(PNCDIndex - Lag) Then IncCount = IncCount - 1.0#
            If PNCDIn(PNCDIndex) > PNCDIn(PNCDIndex - 1) Then IncCount = IncCount + 1.0#
            ' The fall count is updated independently of the rise count, so a flat leaving or
            ' entering step changes neither.
            If PNCDIn(PNCDIndex - Lag + 1) < PNCDIn(PNCDIndex - Lag) Then DecCount = DecCount - 1.0#
            If PNCDIn(PNCDIndex) < PNCDIn(PNCDIndex - 1) Then DecCount = DecCount + 1.0#
            Result(PNCDIndex) = IncCount - DecCount
        Next PNCDIndex

        PositiveNegativeChangesDiff = Result

    End Function

    ''' <summary>
    ''' Average size of the non-flat changes in the window of Lag − 1 changes ending at each index:
    ''' (sum of rises + sum of signed falls) / (number of rises + number of falls). Example: Lag 3
    ''' on 1, 3, 2 gives (2 − 1) / 2 = 0.5.
    ''' </summary>
    Public Function AverageChanges( _
                                    ByVal ACIn() As Double, _
                                    ByVal Lag As Long _
                                  ) As Double()

        '------------------------------------------------------------------------------
        'AverageChanges
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Average Changes indicator (AC).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim IncCount As Double
        Dim DecCount As Double
        ' DecSum accumulates negative amounts, so IncSum + DecSum is the net movement over
        ' non-flat steps.
        Dim DecSum As Double
        Dim IncSum As Double
        Dim ACIndex As Long
        Dim Result() As Double
        Dim ACInBound As Long

        ACInBound = UBound(ACIn)

        If m_bRestricted Then
            If ACInBound > axlTAMaxRestrictedArraySize Then
                ACInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        If ACInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(ACInBound)

        Result(0) = m_dblUndefinedValue

        ' First window: changes 1 through Lag − 1. Flat steps add to neither the counts nor the
        ' sums.
        For ACIndex = 1 To Lag - 1
            If ACIn(ACIndex) > ACIn(ACIndex - 1) Then
                IncCount = IncCount + 1.0#
                IncSum = IncSum + ACIn(ACIndex) - ACIn(ACIndex - 1)
            ElseIf ACIn(ACIndex) < ACIn(ACIndex - 1) Then
                DecCount = DecCount + 1.0#
                ' Adds the signed (negative) drop, for example 2 − 3 = −1.
                DecSum = DecSum + ACIn(ACIndex) - ACIn(ACIndex - 1)
            End If
            Result(ACIndex) = m_dblUndefinedValue
        Next ACIndex

        ' If every step in the window was flat, there is nothing to average and 0 is reported.
        If IncCount + DecCount <> 0 Then
            Result(Lag - 1) = (IncSum + DecSum) / (IncCount + DecCount)
        Else
            Result(Lag - 1) = 0
        End If

        ' Each step removes the leaving change, adds the entering change, and recomputes the
        ' average.
        For ACIndex = Lag To ACInBound

            ' Uses the same rise/fall test the change passed when it entered, so exactly the
            ' amounts that were added come out.
            If ACIn(ACIndex - Lag + 1) > ACIn(ACIndex - Lag) Then
                IncCount = IncCount - 1.0#
                IncSum = IncSum - (ACIn(ACIndex - Lag + 1) - ACIn(ACIndex - Lag))
            ElseIf ACIn(ACIndex - Lag + 1) < ACIn(ACIndex - Lag) Then
                DecCount = DecCount - 1.0#
                ' Subtracting a negative drop raises DecSum back toward 0.
                DecSum = DecSum - (ACIn(ACIndex - Lag + 1) - ACIn(ACIndex - Lag))
            End If


            If ACIn(ACIndex) > ACIn(ACIndex - 1) Then
                IncCount = IncCount + 1.0#
                IncSum = IncSum + ACIn(ACIndex) - ACIn(ACIndex - 1)
            ElseIf ACIn(ACIndex) < ACIn(ACIndex - 1) Then
                DecCount = DecCount + 1.0#
                DecSum = DecSum + ACIn(ACIndex) - ACIn(ACIndex - 1)
            End If

            ' A window of only flat steps reports 0 rather than dividing by zero.
            If (IncCount + DecCount) <> 0 Then
                Result(ACIndex) = (IncSum + DecSum) / (IncCount + DecCount)
            Else
                Result(ACIndex) = 0
            End If

        Next ACIndex

        AverageChanges = Result

    End Function

    ''' <summary>
    ''' Average signed size of the falls in the window of Lag − 1 changes ending at each index.
    ''' Values are negative, or 0 when no fall occurs. Example: Lag 3 on 5, 4, 6 has one fall of −1,
    ''' giving −1.
    ''' </summary>
    Public Function AverageNegativeChanges( _
                                            ByVal ANCIn() As Double, _
                                            ByVal Lag As Long _
                                          ) As Double()

        '------------------------------------------------------------------------------
        'AverageNegativeChanges
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Average Negative Changes indicator (ANC).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim ACount As Double
        Dim ASum As Double
        Dim ANCIndex As Long
        Dim Result() As Double
        Dim ANCInBound As Long

        ANCInBound = UBound(ANCIn)

        If m_bRestricted Then
            If ANCInBound > axlTAMaxRestrictedArraySize Then
                ANCInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        If ANCInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(ANCInBound)

        Result(0) = m_dblUndefinedValue

        ' Counts and sums only the falls in the first window. Rises and flat steps are ignored.
        For ANCIndex = 1 To Lag - 1
            If ANCIn(ANCIndex) < ANCIn(ANCIndex - 1) Then
                ACount = ACount + 1.0#
                ASum = ASum + ANCIn(ANCIndex) - ANCIn(ANCIndex - 1)
            End If
            Result(ANCIndex) = m_dblUndefinedValue
        Next ANCIndex

        ' With no falls in the first window, 0 is reported.
        If ACount <> 0 Then
            Result(Lag - 1) = ASum / ACount
        Else
            Result(Lag - 1) = 0
        End If

        ' Sliding update, using the same fall test when removing and when adding.
        For ANCIndex = Lag To ANCInBound
            If ANCIn(ANCIndex - Lag + 1) < ANCIn(ANCIndex - Lag) Then
                ACount = ACount - 1.0#
                ' Removes the leaving fall's negative amount from ASum.
                ASum = ASum - (ANCIn(ANCIndex - Lag + 1) - ANCIn(ANCIndex - Lag))
            End If

            If ANCIn(ANCIndex) < ANCIn(ANCIndex - 1) Then
                ACount = ACount + 1.0#
                ASum = ASum + ANCIn(ANCIndex) - ANCIn(ANCIndex - 1)
            End If

            If ACount <> 0 Then
                Result(ANCIndex) = ASum / ACount
            Else
                Result(ANCIndex) = 0
            End If

        Next ANCIndex

        AverageNegativeChanges = Result

    End Function

    ''' <summary>
    ''' Average size of the rises in the window of Lag − 1 changes ending at each index, mirroring
    ''' AverageNegativeChanges. Example: Lag 3 on 1, 4, 2 has one rise of 3, giving 3.
    ''' </summary>
    Public Function AveragePositiveChanges( _
                                            ByVal APCIn() As Double, _
                                            ByVal Lag As Long _
                                          ) As Double()

        '------------------------------------------------------------------------------
        'AveragePositiveChanges
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Average Positive Changes indicator (APC).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------

        Dim APCAccum As Double
        Dim APCCount As Double
        Dim APCIndex As Long
        Dim Result() As Double
        Dim APCInBound As Long

        APCInBound = UBound(APCIn)

        If m_bRestricted Then
            If APCInBound > axlTAMaxRestrictedArraySize Then
                APCInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        If APCInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(APCInBound)

        Result(0) = m_dblUndefinedValue

        ' First window: only rises are counted and summed.
        For APCIndex = 1 To Lag - 1
            If APCIn(APCIndex) > APCIn(APCIndex - 1) Then
                APCCount = APCCount + 1.0#
                APCAccum = APCAccum + APCIn(APCIndex) - APCIn(APCIndex - 1)
            End If
            Result(APCIndex) = m_dblUndefinedValue
        Next APCIndex

        ' With no rise, 0 is reported instead of dividing by a zero count.
        If APCCount <> 0 Then
            Result(Lag - 1) = APCAccum / APCCount
        Else
            Result(Lag - 1) = 0
        End If

        ' Each step removes the leaving rise (if any) and adds the entering rise (if any).
        For APCIndex = Lag To APCInBound
            If APCIn(APCIndex - Lag + 1) > APCIn(APCIndex - Lag) Then
                APCCount = APCCount - 1.0#
                APCAccum = APCAccum - (APCIn(APCIndex - Lag + 1) - APCIn(APCIndex - Lag))
            End If
            If APCIn(APCIndex) > APCIn(APCIndex - 1) Then
                APCCount = APCCount + 1.0#
                APCAccum = APCAccum + APCIn(APCIndex) - APCIn(APCIndex - 1)
            End If
            If APCCount <> 0 Then
                Result(APCIndex) = APCAccum / APCCount
            Else
                Result(APCIndex) = 0
            End If
        Next APCIndex

        AveragePositiveChanges = Result

    End Function

    ''' <summary>
    ''' Linearly weighted moving average. Within each window of Lag values, the oldest gets weight 1
    ''' and the newest weight Lag, and the sum is divided by 1 + 2 + … + Lag. Example: Lag 3 on 1,
    ''' 2, 3 gives (1 + 4 + 9) / 6 ≈ 2.333.
    ''' </summary>
    Public Function LineWeightedMovAvg(ByVal LWMAIn() As Double, ByVal Lag As Long) As Double()

        '------------------------------------------------------------------------------
        'LineWeightedMovAvg
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Line Weighted Moving Moving Average indicator (LWMA).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim LWMAInBound As Long
        Dim LWMAIndex1 As Long
        Dim LWMADiv As Double
        Dim LWMAIndex2 As Long
        Dim LWMAResult As Double
        Dim Result() As Double

        LWMAInBound = UBound(LWMAIn)

        If m_bRestricted Then
            If LWMAInBound > axlTAMaxRestrictedArraySize Then
                LWMAInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag must be positive and no larger than the element count.
        If LWMAInBound + 1 < Lag Or Lag <= 0 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(LWMAInBound)

        LWMADiv = 0
        ' Builds 1 + 2 + … + (Lag − 1) while filling the undefined prefix.
        For LWMAIndex2 = 0 To Lag - 2
            LWMADiv = LWMADiv + (LWMAIndex2 + 1)
            Result(LWMAIndex2) = m_dblUndefinedValue
        Next LWMAIndex2

        ' Adding Lag completes the divisor Lag·(Lag + 1) / 2. Example: Lag 4 gives 10.
        LWMADiv = LWMADiv + Lag


        ' Each full window is recomputed from scratch, costing Lag multiplications per output.
        For LWMAIndex1 = Lag - 1 To LWMAInBound
            LWMAResult = 0
            For LWMAIndex2 = 1 To Lag
                ' LWMAIndex2 runs 1..Lag and is both the weight and the offset. Weight 1 falls on
                ' index i − Lag + 1 and weight Lag on index i.
                LWMAResult = LWMAResult + LWMAIn(LWMAIndex1 - Lag + LWMAIndex2) * LWMAIndex2
            Next LWMAIndex2
            ' Dividing by the weight sum keeps a constant series unchanged. Example: all values 5
            ' give 5.
            Result(LWMAIndex1) = LWMAResult / LWMADiv
        Next LWMAIndex1

        LineWeightedMovAvg = Result

    End Function

    ''' <summary>
    ''' Difference of two linearly weighted moving averages, first lag minus second lag, undefined
    ''' before the larger lag minus one. LineWeightedMovAvg validates both lags.
    ''' </summary>
    Public Function LineWeightedMovAvgDiff( _
                                            ByVal LWMADIn() As Double, _
                                            ByVal Lag1 As Long, _
                                            ByVal Lag2 As Long _
                                          ) As Double()

        '------------------------------------------------------------------------------
        'LineWeightedMovAvgDiff
        '-------------------------------------------------------------------------------------------------------------
        'This function implements LineWeighted Moving Average Difference indicator (LWMAD)
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------


        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim LWMADIndex As Long
        Dim Result() As Double
        Dim LWMADLag As Long
        Dim LWMADInBound As Long

        ' Both averages share the same clamped bound, so they can be subtracted index by index.
        Buff1 = LineWeightedMovAvg(LWMADIn, Lag1)
        Buff2 = LineWeightedMovAvg(LWMADIn, Lag2)

        ' Read from the input and clamped here. This matches the bound of both buffers.
        LWMADInBound = UBound(LWMADIn)

        If m_bRestricted Then
            If LWMADInBound > axlTAMaxRestrictedArraySize Then
                LWMADInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ReDim Result(LWMADInBound)

        ' The larger lag decides where both averages are defined.
        LWMADLag = IIf(Lag1 > Lag2, Lag1, Lag2)

        For LWMADIndex = 0 To LWMADLag - 2
            Result(LWMADIndex) = m_dblUndefinedValue
        Next LWMADIndex

        For LWMADIndex = LWMADLag - 1 To LWMADInBound
            Result(LWMADIndex) = Buff1(LWMADIndex) - Buff2(LWMADIndex)
        Next LWMADIndex

        LineWeightedMovAvgDiff = Result

    End Function

    ''' <summary>
    ''' Rolling population standard deviation over Lag values, dividing by Lag, not Lag − 1. The
    ''' mean comes from a running sum, and the squared deviations are summed in a second pass over
    ''' each window. Example: Lag 2 on 1, 3 has mean 2 and variance 1, giving 1.
    ''' </summary>
    Public Function StandardDeviation( _
                                       ByVal SDIn() As Double, _
                                       ByVal Lag As Long _
                                     ) As Double()

        '------------------------------------------------------------------------------
        'StandardDeviation
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Standard Deviation indicator (SD)
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------

        Dim SumBuff As Double
        Dim Mean As Double
        Dim SDIndex1 As Long
        Dim SDIndex2 As Long
        Dim Result() As Double
        Dim BuffVariance As Double
        Dim SDInBound As Long

        SDInBound = UBound(SDIn)

        If m_bRestricted Then
            If SDInBound > axlTAMaxRestrictedArraySize Then
                SDInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag must be positive and no larger than the element count.
        If SDInBound + 1 < Lag Or Lag <= 0 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(SDInBound)

        SumBuff = 0
        ' Primes the running sum with the first Lag − 1 values, as in MovAvg.
        For SDIndex1 = 0 To Lag - 2
            SumBuff = SumBuff + SDIn(SDIndex1)
            Result(SDIndex1) = m_dblUndefinedValue
        Next SDIndex1

        ' Each window ends at SDIndex1. The sum gets its newest value before the mean is taken.
        For SDIndex1 = Lag - 1 To SDInBound
            SumBuff = SumBuff + SDIn(SDIndex1)
            ' Window mean. It is the same quantity MovAvg would report at this index.
            Mean = SumBuff / Lag
            BuffVariance = 0
            For SDIndex2 = SDIndex1 - Lag + 1 To SDIndex1
                ' Each term is divided by Lag inside the loop, so BuffVariance ends as the
                ' population variance.
                BuffVariance = BuffVariance + ((SDIn(SDIndex2) - Mean) ^ 2) / Lag
            Next SDIndex2
            ' The square root of a non-negative sum is always real, so Math.Sqrt gets no negative
            ' input here.
            Result(SDIndex1) = Math.Sqrt(BuffVariance)
            ' Drops the oldest value after it has been used in this window's deviation pass.
            SumBuff = SumBuff - SDIn(SDIndex1 - Lag + 1)
        Next SDIndex1

        StandardDeviation = Result

    End Function

    ''' <summary>
    ''' Band = moving average + standard deviation × Deviation. A positive Deviation gives an upper
    ''' band and a negative one a lower band. The deviation always comes from StandardDeviation
    ''' (population, simple mean) whichever Method is used for the centre. Example: average 10,
    ''' deviation 2, Deviation 2 gives 14.
    ''' </summary>
    Public Function BollingerBand( _
                                   ByVal BBIn() As Double, _
                                   ByVal Lag As Long, _
                                   ByVal Deviation As Long, _
                                   Optional ByVal Method As axltaMovingAverageType = axltaMovingAverageType.axltaMovSimple _
                                 ) As Double()

        '------------------------------------------------------------------------------
        'BollingerBand
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Bollinger band Technical Indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------


        Dim BBIndex As Long
        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim Result() As Double
        Dim BBInBound As Long

        BBInBound = UBound(BBIn)

        If m_bRestricted Then
            If BBInBound > axlTAMaxRestrictedArraySize Then
                BBInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag is not checked here. The averaging call and StandardDeviation raise
        ' AXLTAParametersNotValidException for bad lags.
        ReDim Result(BBInBound)

        ' Chooses the centre line. axltaMovNone is not accepted and throws.
        Select Case Method
            Case axltaMovingAverageType.axltaMovExponential
                Buff1 = ExpMovAvg(BBIn, Lag)
            Case axltaMovingAverageType.axltaMovSimple
                Buff1 = MovAvg(BBIn, Lag)
            Case axltaMovingAverageType.axltaMovLinearWeighted
                Buff1 = LineWeightedMovAvg(BBIn, Lag)
            Case Else
                Throw New AXLTAUnknownMovingAverageTypeException
        End Select

        ' Uses the same Lag as the centre line, so both are defined from index Lag − 1.
        Buff2 = StandardDeviation(BBIn, Lag)

        For BBIndex = 0 To Lag - 2
            Result(BBIndex) = m_dblUndefinedValue
        Next BBIndex

        For BBIndex = Lag - 1 To BBInBound
            ' Deviation is a Long, so only whole multiples of the standard deviation are possible.
            Result(BBIndex) = Buff1(BBIndex) + Buff2(BBIndex) * Deviation
        Next BBIndex

        BollingerBand = Result

    End Function

    ''' <summary>
    ''' Position of each value between the lower and upper simple-average Bollinger bands, as a
    ''' percent: 0 at the lower band, 100 at the upper. Example: lower 8, upper 12, value 11 gives
    ''' 75.
    ''' </summary>
    Public Function BollingerBandPercent( _
                                          ByVal BBPIn() As Double, _
                                          ByVal Lag As Long, _
                                          ByVal Deviation As Long _
                                        ) As Double()

        '------------------------------------------------------------------------------
        'BollingerBandPercent
        '-------------------------------------------------------------------------------------------------------------
        'This function implements BollingerBand Percent Technical Indicator (BBP).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------


        Dim BBIndex As Long
        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim Result() As Double
        Dim BBInBound As Long

        BBInBound = UBound(BBPIn)

        If m_bRestricted Then
            If BBInBound > axlTAMaxRestrictedArraySize Then
                BBInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ReDim Result(BBInBound)

        ' Upper band using +Deviation.
        Buff1 = BollingerBand(BBPIn, Lag, Deviation, axltaMovingAverageType.axltaMovSimple)
        ' Lower band using −Deviation. With a negative Deviation argument the two roles swap.
        Buff2 = BollingerBand(BBPIn, Lag, -Deviation, axltaMovingAverageType.axltaMovSimple)

        For BBIndex = 0 To Lag - 2
            Result(BBIndex) = m_dblUndefinedValue
        Next BBIndex

        For BBIndex = Lag - 1 To BBInBound
            ' Zero width (constant prices or Deviation 0) gives 50, the midpoint, instead of
            ' dividing by zero.
            If Buff1(BBIndex) - Buff2(BBIndex) = 0 Then
                Result(BBIndex) = 50
            Else
                ' The value minus the lower band, over the band width, times 100. Values outside
                ' the bands fall below 0 or above 100.
                Result(BBIndex) = 100 * ((BBPIn(BBIndex) - Buff2(BBIndex)) / (Buff1(BBIndex) - Buff2(BBIndex)))
            End If
        Next BBIndex

        BollingerBandPercent = Result

    End Function

    ''' <summary>
    ''' Band width as a percent of the simple moving average: (upper − lower) / average × 100, which
    ''' equals 200 × Deviation × SD / average. Example: upper 14, lower 6, average 10 gives 80.
    ''' </summary>
    Public Function BollingerBandWidth( _
                                        ByVal BBWIn() As Double, _
                                        ByVal Lag As Long, _
                                        ByVal Deviation As Long _
                                      ) As Double()

        '------------------------------------------------------------------------------
        'BollingerBandWidth
        '------------------------------------------------------------------------------
        'This function implements BollingerBand Width Technical Indicator (BBW).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------


        Dim BBWIndex As Long
        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim Result() As Double
        Dim Avg() As Double
        Dim BBWInBound As Long

        BBWInBound = UBound(BBWIn)

        If m_bRestricted Then
            If BBWInBound > axlTAMaxRestrictedArraySize Then
                BBWInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ReDim Result(BBWInBound)

        ' Simple-average centre line, the same one the bands are built around.
        Avg = MovAvg(BBWIn, Lag)

        ' Both bands come from separate BollingerBand calls, each recomputing the average and
        ' standard deviation.
        Buff1 = BollingerBand(BBWIn, Lag, Deviation, axltaMovingAverageType.axltaMovSimple)
        Buff2 = BollingerBand(BBWIn, Lag, -Deviation, axltaMovingAverageType.axltaMovSimple)

        For BBWIndex = 0 To Lag - 2
            Result(BBWIndex) = m_dblUndefinedValue
        Next BBWIndex

        For BBWIndex = Lag - 1 To BBWInBound
            ' A zero average cannot be divided by and gets the fill value instead.
            If Avg(BBWIndex) <> 0 Then
                ' Example: average 50, deviation 1, Deviation 2 gives bands 52 and 48, so the
                ' width is 100 × 4 / 50 = 8.
                Result(BBWIndex) = 100 * (Buff1(BBWIndex) - Buff2(BBWIndex)) / Avg(BBWIndex)
            Else
                ' Uses UndefinedValue here, unlike BollingerBandPercent, which substitutes 50.
                Result(BBWIndex) = m_dblUndefinedValue
            End If
        Next BBWIndex

        BollingerBandWidth = Result

    End Function

    ''' <summary>
    ''' For each column, computes row 2 divided by the sum of rows 2 and 0 of the HLOCV matrix. It
    ''' then smooths that ratio with a simple moving average of length Lag. Example: row 2 value 30
    ''' and row 0 value 70 give 0.3 before smoothing.
    ''' </summary>
    Public Function BreadthAdvanceDecline( _
                                           ByVal HLOCV(,) As Double, _
                                           ByVal Lag As Long _
                                         ) As Double()

        '------------------------------------------------------------------------------
        'BreadthAdvanceDecline
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Advance/Decline indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------


        Dim BAIndex As Long
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim BAArrInBound As Long
        Dim BAItemInBound As Long

        BAArrInBound = UBound(HLOCV)
        BAItemInBound = UBound(HLOCV, 2)

        If m_bRestricted Then
            If BAItemInBound > axlTAMaxRestrictedArraySize Then
                BAItemInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        ' Only the row count is checked here. MovAvg checks Lag against the clamped column count.
        If BAArrInBound <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(BAItemInBound)

        For BAIndex = 0 To BAItemInBound
            ' A zero sum would divide by zero, so that column's ratio is 0.
            If HLOCV(intOpen, BAIndex) + HLOCV(intHigh, BAIndex) <> 0 Then
                Result(BAIndex) = HLOCV(intOpen, BAIndex) / (HLOCV(intOpen, BAIndex) + HLOCV(intHigh, BAIndex))
            Else
                Result(BAIndex) = 0
            End If
        Next BAIndex

        ' The ratio array is already clamped, so MovAvg returns the same bound with its undefined
        ' prefix of Lag − 1 entries.
        BreadthAdvanceDecline = MovAvg(Result, Lag)

    End Function

    ''' <summary>
    ''' Chaikin oscillator: the fast EMA minus the slow EMA of the accumulation/distribution line.
    ''' Defaults are 3 and 10. It is undefined before the larger lag minus one.
    ''' </summary>
    Public Function ChaikinADOscillator( _
                                         ByVal HLOCV(,) As Double, _
                                         Optional ByVal Lag1 As Long = 3, _
                                         Optional ByVal Lag2 As Long = 10 _
                                       ) As Double()

        '------------------------------------------------------------------------------
        'ChaikinADOscillator
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Chaikin ADOscillator indicator (ADO).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim ADOIndex As Long
        Dim ADBuff() As Double
        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim Result() As Double
        Dim Lag As Long
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim ADOArrInBound As Long
        Dim ADOInBound As Long

        ADOArrInBound = UBound(HLOCV)
        ADOInBound = UBound(HLOCV, 2)

        If m_bRestricted Then
            If ADOInBound > axlTAMaxRestrictedArraySize Then
                ADOInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If ADOArrInBound <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ' The AD line is defined at every bar, so both EMAs seed on a real value at index 0.
        ADBuff = AccumulationDistribution(HLOCV)
        ' ExpMovAvg rejects lags below 2 or above the clamped bar count.
        Buff1 = ExpMovAvg(ADBuff, Lag1)
        Buff2 = ExpMovAvg(ADBuff, Lag2)

        ReDim Result(ADOInBound)

        ' The local Lag is the larger of the two, where both EMAs first have values.
        Lag = IIf(Lag1 > Lag2, Lag1, Lag2)
        For ADOIndex = 0 To (0 + Lag - 2)
            Result(ADOIndex) = m_dblUndefinedValue
        Next ADOIndex

        ' Example: with the defaults, indices 0 through 8 are undefined and index 9 is the first
        ' difference.
        For ADOIndex = Lag - 1 To ADOInBound
            Result(ADOIndex) = Buff1(ADOIndex) - Buff2(ADOIndex)
        Next ADOIndex
        ChaikinADOscillator = Result

    End Function

    ''' <summary>
    ''' Chaikin money flow: over each window of Lag bars, the sum of close-location value × volume
    ''' divided by the sum of volume. Flat bars add their volume but no flow. Example: a bar with
    ''' CLV 0.5 and volume 100 plus one with CLV −1 and volume 100 give (50 − 100) / 200 = −0.25.
    ''' </summary>
    Public Function ChaikinMoneyFlow( _
                                      ByVal HLOCV(,) As Double, _
                                      Optional ByVal Lag As Long = 21 _
                                    ) As Double()

        '-----------------------------------------------------------------------------------------------------------
        'ChaikinMoneyFlow
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Chaikin Money Flow indicator (CMF)
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        'Lag - lag
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim CMFIndex As Long
        Dim Result() As Double
        Dim Buff1 As Double
        Dim Buff2 As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim CMFArrInBound As Long
        Dim CMFInBound As Long

        CMFArrInBound = UBound(HLOCV)
        CMFInBound = UBound(HLOCV, 2)

        If m_bRestricted Then
            If CMFInBound > axlTAMaxRestrictedArraySize Then
                CMFInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        ' Requires five rows, a positive Lag, and at least Lag bars after clamping.
        If CMFArrInBound <> 4 Or CMFInBound + 1 < Lag Or Lag <= 0 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(CMFInBound)
        Buff1 = 0
        Buff2 = 0
        ' Primes both sums with bars 0 through Lag − 2.
        For CMFIndex = 0 To (0 + Lag - 2)
            ' Skips the flow term when high equals low, because the close-location value divides
            ' by the range.
            If HLOCV(intHigh, CMFIndex) <> HLOCV(intLow, CMFIndex) Then
                Buff1 = Buff1 + ((HLOCV(intClose, CMFIndex) - HLOCV(intLow, CMFIndex) - (HLOCV(intHigh, CMFIndex) - HLOCV(intClose, CMFIndex))) / (HLOCV(intHigh, CMFIndex) - HLOCV(intLow, CMFIndex))) * HLOCV(intVolume, CMFIndex)
            End If
            ' Volume is always added, even for flat bars, so the denominator covers every bar in
            ' the window.
            Buff2 = Buff2 + HLOCV(intVolume, CMFIndex)
            Result(CMFIndex) = m_dblUndefinedValue
        Next CMFIndex

        ' Each pass adds the newest bar, emits the ratio, then removes the oldest bar.
        For CMFIndex = 0 + Lag - 1 To CMFInBound
            If HLOCV(intHigh, CMFIndex) <> HLOCV(intLow, CMFIndex) Then
                Buff1 = Buff1 + ((HLOCV(intClose, CMFIndex) - HLOCV(intLow, CMFIndex) - (HLOCV(intHigh, CMFIndex) - HLOCV(intClose, CMFIndex))) / (HLOCV(intHigh, CMFIndex) - HLOCV(intLow, CMFIndex))) * HLOCV(intVolume, CMFIndex)
            End If

            Buff2 = Buff2 + HLOCV(intVolume, CMFIndex)

            ' Ratio of summed flow to summed volume. Its range is −1..1, because each
            ' close-location value lies in −1..1 when the close is within the bar.
            Result(CMFIndex) = Buff1 / Buff2

            ' Removes the oldest bar's flow using the same flat-bar test that decided whether it
            ' was added.
            If HLOCV(intHigh, CMFIndex - Lag + 1) <> HLOCV(intLow, CMFIndex - Lag + 1) Then
                Buff1 = Buff1 - ((HLOCV(intClose, CMFIndex - Lag + 1) - HLOCV(intLow, CMFIndex - Lag + 1) - (HLOCV(intHigh, CMFIndex - Lag + 1) - HLOCV(intClose, CMFIndex - Lag + 1))) / (HLOCV(intHigh, CMFIndex - Lag + 1) - HLOCV(intLow, CMFIndex - Lag + 1))) * HLOCV(intVolume, CMFIndex - Lag + 1)
            End If
            ' Removes the oldest bar's volume, so both sums cover Lag − 1 bars when the next one
            ' is added.
            Buff2 = Buff2 - HLOCV(intVolume, CMFIndex - Lag + 1)
        Next CMFIndex

        ChaikinMoneyFlow = Result

    End Function

    ''' <summary>
    ''' Point change across Lag − 1 steps: x[i] − x[i − Lag + 1]. Example: Lag 3 on 5, 7, 10 gives 5
    ''' at index 2. Lag 1 gives all zeros.
    ''' </summary>
    Public Function Change( _
                            ByVal CIn() As Double, _
                            ByVal Lag As Long _
                          ) As Double()

        '------------------------------------------------------------------------------
        'Change
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic change indicator (C).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim CIndex As Long
        Dim Result() As Double
        Dim CInBound As Long

        CInBound = UBound(CIn)

        If m_bRestricted Then
            If CInBound > axlTAMaxRestrictedArraySize Then
                CInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag must be positive and no larger than the element count.
        If CInBound + 1 < Lag Or Lag <= 0 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(CInBound)
        For CIndex = 0 To Lag - 2
            Result(CIndex) = m_dblUndefinedValue
        Next CIndex

        For CIndex = Lag - 1 To CInBound
            ' The base index is i − Lag + 1, so the window spans Lag values and Lag − 1 steps.
            Result(CIndex) = CIn(CIndex) - CIn(CIndex - (Lag) + 1)
        Next CIndex

        Change = Result

    End Function

    ''' <summary>
    ''' Double EMA: 2 × EMA − EMA(EMA). The first EMA's defined tail is shifted to index 0, and its
    ''' own EMA is taken, so the second EMA seeds on a defined value. The first output appears at
    ''' index 2·Lag − 2.
    ''' </summary>
    Public Function DEMA( _
                          ByVal CloseValues() As Double, _
                          Optional ByVal Lag As Long = 26 _
                        ) As Double()

        '------------------------------------------------------------------------------
        'DEMA
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Double Exponential Moving Average indicator (DEMA)
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------

        Dim DEMAIndex As Long
        Dim Buffer1() As Double
        Dim Buffer2() As Double
        Dim Result() As Double
        Dim DEMAInBound As Long

        DEMAInBound = UBound(CloseValues)

        If m_bRestricted Then
            If DEMAInBound > axlTAMaxRestrictedArraySize Then
                DEMAInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' The shifted series has DEMAInBound − Lag + 2 elements, and its EMA needs at least Lag of
        ' them. This check asks for 2·Lag elements in all.
        If DEMAInBound + 1 < 2 * Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ' First EMA, defined from index Lag − 1 and clamped to the same bound.
        Buffer1 = ExpMovAvg(CloseValues, Lag)
        ' Room for the defined part of the first EMA, indices Lag − 1 through DEMAInBound.
        ReDim Buffer2(DEMAInBound - Lag + 1)
        ' Buffer2(j) = EMA(j + Lag − 1). Example: Lag 3 puts EMA index 2 at position 0.
        For DEMAIndex = Lag - 1 To DEMAInBound
            Buffer2(DEMAIndex - Lag + 1) = Buffer1(DEMAIndex)
        Next DEMAIndex
        ' EMA of the shifted first EMA, defined from shifted index Lag − 1.
        Buffer1 = ExpMovAvg(Buffer2, Lag)
        ReDim Result(DEMAInBound)
        ' Fills through 2·Lag − 2. The next loop overwrites index 2·Lag − 2 with a real value.
        For DEMAIndex = 0 To 2 * Lag - 2
            Result(DEMAIndex) = m_dblUndefinedValue
        Next DEMAIndex
        ' Output i uses shifted index i − Lag + 1, which reaches Lag − 1 (the first defined second
        ' EMA) at i = 2·Lag − 2.
        For DEMAIndex = 2 * Lag - 2 To DEMAInBound
            ' Example: EMA 10 and EMA-of-EMA 9 give 2 × 10 − 9 = 11.
            Result(DEMAIndex) = 2 * Buffer2(DEMAIndex - Lag + 1) - Buffer1(DEMAIndex - Lag + 1)
        Next DEMAIndex

        DEMA = Result

    End Function

    ''' <summary>
    ''' Triple EMA: 3 × E1 − 3 × E2 + E3, where each EMA runs on the previous one's defined tail
    ''' shifted to index 0. The first output appears at index 3·Lag − 3.
    ''' </summary>
    Public Function TEMA( _
                          ByVal CloseValues() As Double, _
                          Optional ByVal Lag As Long = 26 _
                        ) As Double()

        '------------------------------------------------------------------------------
        'TEMA
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Triple Exponential Moving Average indicator (TEMA)
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------

        Dim TEMAIndex As Long
        Dim Buffer1() As Double
        Dim Buffer2() As Double
        Dim Buffer3() As Double
        Dim Result() As Double
        Dim TEMAInBound As Long

        TEMAInBound = UBound(CloseValues)

        If m_bRestricted Then
            If TEMAInBound > axlTAMaxRestrictedArraySize Then
                TEMAInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' The third EMA's input has TEMAInBound − 2·Lag + 3 elements and needs at least Lag, which
        ' gives this 3·Lag − 2 element minimum.
        If TEMAInBound + 1 < 3 * Lag - 2 Then
            Throw New AXLTAParametersNotValidException
        End If

        ' E1 on the raw input, defined from Lag − 1.
        Buffer1 = ExpMovAvg(CloseValues, Lag)

        ' Shifted E1: Buffer2(j) = E1(j + Lag − 1).
        ReDim Buffer2(TEMAInBound - Lag + 1)
        For TEMAIndex = Lag - 1 To TEMAInBound
            Buffer2(TEMAIndex - Lag + 1) = Buffer1(TEMAIndex)
        Next TEMAIndex
        ' Buffer1 becomes E2, the EMA of shifted E1, defined from shifted index Lag − 1.
        Buffer1 = ExpMovAvg(Buffer2, Lag)

        ' Room for E2's defined entries, shifted again by Lag − 1.
        ReDim Buffer3(TEMAInBound - 2 * Lag + 2)
        ' Buffer3(k) = E2(k + Lag − 1). The loop stops where E2's indices end.
        For TEMAIndex = Lag - 1 To TEMAInBound - Lag + 1
            Buffer3(TEMAIndex - Lag + 1) = Buffer1(TEMAIndex)
        Next TEMAIndex
        ' E3, defined from its own index Lag − 1.
        Buffer3 = ExpMovAvg(Buffer3, Lag)

        ReDim Result(TEMAInBound)
        ' Fills through 3·Lag − 3. The next loop starts at that index and overwrites it.
        For TEMAIndex = 0 To 3 * Lag - 3
            Result(TEMAIndex) = m_dblUndefinedValue
        Next TEMAIndex
        ' Output i maps to E1/E2 index i − Lag + 1 and E3 index i − 2·Lag + 2, which all line up
        ' on the same original bar.
        For TEMAIndex = 3 * Lag - 3 To TEMAInBound
            ' Example: E1 10, E2 9, E3 8.5 give 30 − 27 + 8.5 = 11.5.
            Result(TEMAIndex) = 3 * Buffer2(TEMAIndex - Lag + 1) - 3 * Buffer1(TEMAIndex - Lag + 1) + Buffer3(TEMAIndex - 2 * Lag + 2)
        Next TEMAIndex

        TEMA = Result

    End Function

    ''' <summary>
    ''' EMA difference with fixed lags 19 and 39, so results are undefined through index 37. With at
    ''' most 41 elements when restricted, only indices 38 through 40 can carry values.
    ''' </summary>
    Public Function McClellanOscillator( _
                                         ByVal MCOIn() As Double _
                                       ) As Double()

        '------------------------------------------------------------------------------
        'McClellanOscillator
        '-------------------------------------------------------------------------------------------------------------
        'This function implements McClellan Oscillator technical indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        McClellanOscillator = ExpMovAvgDiff(MCOIn, 19, 39)

    End Function

    ''' <summary>
    ''' Running total that restarts after any input equal to UndefinedValue. Leading fill values
    ''' from an indicator therefore do not pile up into the sum. Example: with UndefinedValue 0, the
    ''' inputs 0, 0, 2, 3 give 0, 0, 2, 5.
    ''' </summary>
    Public Function CumulativeSum( _
                                   ByVal CSum() As Double _
                                 ) As Double()

        '------------------------------------------------------------------------------
        'CumulativeSum
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic cumulative sum technical indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim CSIndex As Long
        Dim Result() As Double
        Dim CSInBound As Long

        CSInBound = UBound(CSum)

        If m_bRestricted Then
            If CSInBound > axlTAMaxRestrictedArraySize Then
                CSInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ReDim Result(CSInBound)

        ' Index 0 is copied as is, whether or not it is the fill value.
        Result(0) = CSum(0)

        For CSIndex = 1 To CSInBound
            ' Tests the previous input, not the previous total. A genuine input that equals the
            ' fill value (0 by default) also restarts the sum at the next index.
            If CSum(CSIndex - 1) <> m_dblUndefinedValue Then
                ' Normal case: the current input plus the previous running total.
                Result(CSIndex) = CSum(CSIndex) + Result(CSIndex - 1)
            Else
                ' Restart: the total becomes the current input alone.
                Result(CSIndex) = CSum(CSIndex)
            End If
        Next CSIndex

        CumulativeSum = Result

    End Function

    ''' <summary>
    ''' McClellan summation: the cumulative sum of the 19/39 EMA difference. CumulativeSum restarts
    ''' after the undefined prefix, so the sum starts at the first defined difference, index 38.
    ''' </summary>
    Public Function McClellanSumIndex( _
                                       ByVal MCSIIn() As Double _
                                     ) As Double()

        '------------------------------------------------------------------------------
        'McClellanSumIndex
        '-------------------------------------------------------------------------------------------------------------
        'This function implements McClellanSumIndex technical indicator (MSI).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim Buff() As Double
        ' Same computation as McClellanOscillator, undefined through index 37.
        Buff = ExpMovAvgDiff(MCSIIn, 19, 39)
        ' CumulativeSum relies on the prefix entries equal to UndefinedValue to restart at index
        ' 38. UndefinedValue must therefore not change between these two calls.
        McClellanSumIndex = CumulativeSum(Buff)

    End Function

    ''' <summary>
    ''' Midpoint of each bar's high and low. Every bar gets a value, and no window or lag is
    ''' involved.
    ''' </summary>
    Public Function MedianPrice( _
                                 ByVal HLOCV(,) As Double _
                               ) As Double()

        '------------------------------------------------------------------------------
        'MedianPrice
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Median Price indicator (MP)
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim MPIndex As Long
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim MPArrBoundary As Long
        Dim MPBoundary As Long

        MPArrBoundary = UBound(HLOCV)
        MPBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If MPBoundary > axlTAMaxRestrictedArraySize Then
                MPBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        ' Only the row count is validated. Any bar count, including one bar, is accepted.
        If MPArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(MPBoundary)

        For MPIndex = 0 To MPBoundary
            ' Example: high 12, low 8 gives 10.
            Result(MPIndex) = (HLOCV(intHigh, MPIndex) + HLOCV(intLow, MPIndex)) / 2
        Next MPIndex

        MedianPrice = Result

    End Function

    ''' <summary>
    ''' Aroon up: scans the Lag + 1 values ending at each index for the most recent maximum and
    ''' reports 100 × (Lag − bars since that maximum) / Lag. A maximum at the newest bar gives 100,
    ''' and one at the oldest bar gives 0. Example: Lag 4 with the maximum one bar back gives 75.
    ''' </summary>
    Public Function AroonUp( _
                             ByVal AUIn() As Double, _
                             Optional ByVal Lag As Long = 14 _
                           ) As Double()

        '------------------------------------------------------------------------------
        'AroonUp
        '-------------------------------------------------------------------------------------------------------------
        'This function implements AroonUp indicator (AU)
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim Index As Long
        Dim BarsSinceMax As Long
        Dim WindowIndex As Long
        Dim MaxValue As Double
        Dim Result() As Double
        Dim AUInBounds As Long

        AUInBounds = UBound(AUIn)

        If m_bRestricted Then
            If AUInBounds > axlTAMaxRestrictedArraySize Then
                AUInBounds = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Requires more than Lag elements, because each window reaches back Lag steps.
        If AUInBounds + 1 <= Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(AUInBounds)

        ' Indices 0 through Lag − 1 cannot have a full Lag + 1 window.
        For Index = 0 To Lag - 1
            Result(Index) = m_dblUndefinedValue
        Next Index

        ' Each output rescans its window, so the cost is Lag comparisons per index.
        For Index = Lag To AUInBounds
            ' Seeds with the oldest window value, at distance Lag.
            MaxValue = AUIn(Index - Lag)
            ' If nothing newer reaches the seed value, the distance stays Lag and the output is 0.
            BarsSinceMax = Lag
            For WindowIndex = Index - Lag + 1 To Index
                ' Uses >=, so a tie moves the mark to the newer bar. The distance is to the latest
                ' occurrence of the maximum.
                If AUIn(WindowIndex) >= MaxValue Then
                    MaxValue = AUIn(WindowIndex)
                    BarsSinceMax = Index - WindowIndex
                End If
            Next WindowIndex
            ' Example: Lag 14 with the maximum 7 bars back gives 100 × 7 / 14 = 50.
            Result(Index) = 100 * (Lag - BarsSinceMax) / Lag
        Next Index

        AroonUp = Result

    End Function

    ''' <summary>
    ''' Aroon down: the same scan as AroonUp but for the minimum. A low at the newest bar gives 100,
    ''' and one at the oldest gives 0. Example: Lag 5 with the minimum 2 bars back gives 60.
    ''' </summary>
    Function AroonDown( _
                        ByVal ADIn() As Double, _
                        Optional ByVal Lag As Long = 14 _
                      ) As Double()

        '------------------------------------------------------------------------------
        'AroonDown
        '-------------------------------------------------------------------------------------------------------------
        'This function implements AroonDown indicator (AD).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------

        Dim Index As Long
        Dim BarsSinceMin As Long
        Dim WindowIndex As Long
        Dim MinValue As Double
        Dim Result() As Double
        Dim ADInBounds As Long

        ADInBounds = UBound(ADIn)

        If m_bRestricted Then
            If ADInBounds > axlTAMaxRestrictedArraySize Then
                ADInBounds = axlTAMaxRestrictedArraySize
            End If
        End If

        If ADInBounds + 1 <= Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(ADInBounds)
        For Index = 0 To Lag - 1
            Result(Index) = m_dblUndefinedValue
        Next Index

        For Index = Lag To ADInBounds
            MinValue = ADIn(Index - Lag)
            BarsSinceMin = Lag
            For WindowIndex = Index - Lag + 1 To Index
                ' <= lets a tie move the mark to the newer bar, so the distance is to the most
                ' recent minimum.
                If ADIn(WindowIndex) <= MinValue Then
                    MinValue = ADIn(WindowIndex)
                    BarsSinceMin = Index - WindowIndex
                End If
            Next WindowIndex
            ' Example: Lag 4 with the minimum at the current bar gives 100.
            Result(Index) = 100 * (Lag - BarsSinceMin) / Lag
        Next Index

        AroonDown = Result

    End Function

    ''' <summary>
    ''' Aroon up of the highs minus Aroon down of the lows, from −100 to 100. It is undefined
    ''' through index Lag − 1. Example: up 75, down 25 gives 50.
    ''' </summary>
    Public Function AroonOscillator( _
                                     ByVal HLOCV(,) As Double, _
                                     Optional ByVal Lag As Long = 14 _
                                   ) As Double()

        '------------------------------------------------------------------------------
        'AroonOscillator
        '-------------------------------------------------------------------------------------------------------------
        'This function implements AroonOscillator indicator (AO).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim Result() As Double
        Dim BuffAroonDown() As Double
        Dim BuffAroonUp() As Double
        Dim Index As Long
        Dim ItemIndex As Long
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim AOArrBound As Long
        Dim AOInBound As Long

        AOArrBound = UBound(HLOCV)
        AOInBound = UBound(HLOCV, 2)

        If m_bRestricted Then
            If AOInBound > axlTAMaxRestrictedArraySize Then
                AOInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        ' Five rows and more than Lag bars, matching the requirement of the two Aroon calls.
        If AOArrBound <> 4 Or AOInBound + 1 <= Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(AOInBound)
        ReDim BuffAroonDown(AOInBound)
        ReDim BuffAroonUp(AOInBound)

        ' Copies the high and low rows into vectors for the one-dimensional Aroon functions.
        For ItemIndex = 0 To AOInBound
            BuffAroonUp(ItemIndex) = HLOCV(intHigh, ItemIndex)
            BuffAroonDown(ItemIndex) = HLOCV(intLow, ItemIndex)
        Next ItemIndex

        ' The vector arrays are replaced by the Aroon results, which share the clamped bound.
        BuffAroonDown = AroonDown(BuffAroonDown, Lag)
        BuffAroonUp = AroonUp(BuffAroonUp, Lag)

        ' Same prefix as the Aroon functions: indices 0 through Lag − 1.
        For Index = 0 To Lag - 1
            Result(Index) = m_dblUndefinedValue
        Next Index

        For Index = Lag To AOInBound
            ' Positive when the latest high is more recent than the latest low within the window.
            Result(Index) = BuffAroonUp(Index) - BuffAroonDown(Index)
        Next Index

        AroonOscillator = Result

    End Function

    ''' <summary>
    ''' True range of each bar: the largest of high − low, |high − previous close| and |previous
    ''' close − low|. Example: high 12, low 10, previous close 9 gives max(2, 3, 1) = 3.
    ''' </summary>
    Public Function TrueRange( _
                               ByVal HLOCV(,) As Double _
                             ) As Double()

        '------------------------------------------------------------------------------
        'TrueRange
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic true range indicator (TR)
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------

        Dim TRIndex As Long
        Dim TRBuff As Double
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim TRArrInBound As Long
        Dim TRInBound As Long

        TRArrInBound = UBound(HLOCV)
        TRInBound = UBound(HLOCV, 2)

        If m_bRestricted Then
            If TRInBound > axlTAMaxRestrictedArraySize Then
                TRInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        ' Needs five rows and at least two bars, because every value after the first uses the
        ' previous close.
        If TRArrInBound <> 4 Or TRInBound < 1 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(TRInBound)
        ' The first bar has no previous close and is reported as undefined.
        Result(0) = m_dblUndefinedValue
        For TRIndex = 1 To TRInBound
            ' Starts with the bar's own range. Math.Abs makes the order of high and low
            ' irrelevant.
            TRBuff = Math.Abs(HLOCV(intHigh, TRIndex) - HLOCV(intLow, TRIndex))
            ' Replaces the candidate when the gap from the previous close up to the high is
            ' larger.
            TRBuff = IIf(Math.Abs(HLOCV(intHigh, TRIndex) - HLOCV(intClose, TRIndex - 1)) > TRBuff, Math.Abs(HLOCV(intHigh, TRIndex) - HLOCV(intClose, TRIndex - 1)), TRBuff)
            ' Replaces the candidate when the gap from the previous close down to the low is
            ' larger.
            TRBuff = IIf(Math.Abs(HLOCV(intClose, TRIndex - 1) - HLOCV(intLow, TRIndex)) > TRBuff, Math.Abs(HLOCV(intClose, TRIndex - 1) - HLOCV(intLow, TRIndex)), TRBuff)
            Result(TRIndex) = TRBuff
        Next TRIndex

        TrueRange = Result

    End Function

    Public Function AverageTrueRange( _
                                      ByVal HLOCV(,) As Double, _
                                      ByVal Lag As Long _
                                    ) As Double()

        '------------------------------------------------------------------------------
        'AverageTrueRange
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Average true Range indicator (ATR).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim ATRIndex As Long
        Dim ATRIndex2 As Long
        Dim ATRBuff As Double
        Dim ATRAccum As Double
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim ATRArrBoundary As Long
        Dim ATRBoundary As Long

        ATRArrBoundary = UBound(HLOCV)
        ATRBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If ATRBoundary > axlTAMaxRestrictedArraySize Then
                ATRBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If ATRArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(ATRBoundary)

        ' Starts the accumulator with bar 0's high − low, because bar 0 has no previous close for
        ' a full true range.
        ATRAccum = Math.Abs(HLOCV(intHigh, 0) - HLOCV(intLow, 0))
        Result(0) = m_dblUndefinedValue

        ' Adds the true ranges of bars 1 through Lag − 1, so the first average covers Lag bars.
        For ATRIndex = 1 To Lag - 1
            ATRBuff = Math.Abs(HLOCV(intHigh, ATRIndex) - HLOCV(intLow, ATRIndex))
            ATRBuff = IIf(Math.Abs(HLOCV(intHigh, ATRIndex) - HLOCV(intClose, ATRIndex - 1)) > ATRBuff, Math.Abs(HLOCV(intHigh, ATRIndex) - HLOCV(intClose, ATRIndex - 1)), ATRBuff)
            ATRBuff = IIf(Math.Abs(HLOCV(intClose, ATRIndex - 1) - HLOCV(intLow, ATRIndex)) > ATRBuff, Math.Abs(HLOCV(intClose, ATRIndex - 1) - HLOCV(intLow, ATRIndex)), ATRBuff)
            ATRAccum = ATRAccum + ATRBuff
            Result(ATRIndex) = m_dblUndefinedValue
        Next ATRIndex

        ' First reported value: the mean of those Lag ranges, at index Lag − 1.
        Result(Lag - 1) = ATRAccum / Lag

        ' Wilder smoothing from index Lag onward: the previous ATR weighted Lag − 1 plus the new
        ' true range, all divided by Lag.
        For ATRIndex = Lag To ATRBoundary
            ' ATRBuff is overwritten on each pass, so after the loop it holds the true range of
            ' bar ATRIndex, the last one visited.
            For ATRIndex2 = ATRIndex - Lag + 1 To ATRIndex
                ATRBuff = Math.Abs(HLOCV(intHigh, ATRIndex2) - HLOCV(intLow, ATRIndex2))
                ATRBuff = IIf(Math.Abs(HLOCV(intHigh, ATRIndex2) - HLOCV(intClose, ATRIndex2 - 1)) > ATRBuff, Math.Abs(HLOCV(intHigh, ATRIndex2) - HLOCV(intClose, ATRIndex2 - 1)), ATRBuff)
                ATRBuff = IIf(Math.Abs(HLOCV(intClose, ATRIndex2 - 1) - HLOCV(intLow, ATRIndex2)) > ATRBuff, Math.Abs(HLOCV(intClose, ATRIndex2 - 1) - HLOCV(intLow, ATRIndex2)), ATRBuff)
            Next ATRIndex2
            ' Example: Lag 3, previous ATR 2, new true range 5 gives (2 × 2 + 5) / 3 = 3.
            Result(ATRIndex) = (Result(ATRIndex - 1) * (Lag - 1) + ATRBuff) / Lag
        Next ATRIndex

        AverageTrueRange = Result

    End Function

    ''' <summary>
    ''' Classifies each bar against the previous bar by two comparisons: whether range per volume
    ''' rose or fell, and whether volume rose or fell. Green means both rose, squat means range per
    ''' volume fell while volume rose, fade means both fell, and fake means range per volume rose
    ''' while volume fell.
    ''' </summary>
    Public Function BillWilliamsProfitunity( _
                                             ByVal HLOCV(,) As Double _
                                           ) As Double()

        '------------------------------------------------------------------------------
        'BillWilliamsProfitunity
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Bill Williams profit unity flag.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------

        Dim BWPIndex As Long
        Dim RangePerVolume As Double
        Dim PrevRangePerVolume As Double

        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim BWPArrBoundary As Long
        Dim BWPBoundary As Long

        Dim Result() As Double

        BWPArrBoundary = UBound(HLOCV)
        BWPBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If BWPBoundary > axlTAMaxRestrictedArraySize Then
                BWPBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If BWPArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(BWPBoundary)

        ' Bar 0 has no previous bar to compare with.
        Result(0) = m_dblUndefinedValue

        For BWPIndex = 1 To BWPBoundary
            ' Range per unit of volume for the current bar.
            RangePerVolume = (HLOCV(intHigh, BWPIndex) - HLOCV(intLow, BWPIndex)) / HLOCV(intVolume, BWPIndex)
            ' The same measure for the previous bar. It is recomputed on every pass rather than
            ' carried over.
            PrevRangePerVolume = (HLOCV(intHigh, BWPIndex - 1) - HLOCV(intLow, BWPIndex - 1)) / HLOCV(intVolume, BWPIndex - 1)
            ' Both measures rising marks a green bar. Example: range per volume 0.02 → 0.03 with
            ' volume 100 → 150.
            If RangePerVolume > PrevRangePerVolume And HLOCV(intVolume, BWPIndex) > HLOCV(intVolume, BWPIndex - 1) Then
                ' Enum values are stored as their numeric codes (0 here) in the Double result.
                Result(BWPIndex) = axltaBillWilliamsProfitunityFlag.axltaGreenBar
            ElseIf RangePerVolume < PrevRangePerVolume And HLOCV(intVolume, BWPIndex) > HLOCV(intVolume, BWPIndex - 1) Then
                ' Falling range per volume on rising volume gives code 1.
                Result(BWPIndex) = axltaBillWilliamsProfitunityFlag.axltaSquatBar
            ElseIf RangePerVolume < PrevRangePerVolume And HLOCV(intVolume, BWPIndex) < HLOCV(intVolume, BWPIndex - 1) Then
                ' Both falling gives code 2.
                Result(BWPIndex) = axltaBillWilliamsProfitunityFlag.axltaFadeBar
            ElseIf RangePerVolume > PrevRangePerVolume And HLOCV(intVolume, BWPIndex) < HLOCV(intVolume, BWPIndex - 1) Then
                ' Rising range per volume on falling volume gives code 3. Bars where either
                ' comparison is equal match no branch and keep the 0 from ReDim.
                Result(BWPIndex) = axltaBillWilliamsProfitunityFlag.axltaFakeBar
            End If
        Next BWPIndex

        BillWilliamsProfitunity = Result

    End Function

    ''' <summary>
    ''' Ease of movement: each bar's midpoint move divided by its box ratio, (volume / 10000) /
    ''' (high − low). The series is then optionally smoothed, and it is written back shifted by one,
    ''' so bar i's value sits at index i. Example: midpoint rising by 1, volume 20000 and range 2
    ''' give box ratio 1 and a raw value of 1.
    ''' </summary>
    Public Function EaseOfMovement( _
                                    ByVal HLOCV(,) As Double, _
                                    ByVal Lag As Long, _
                                    Optional ByVal Method As axltaMovingAverageType = axltaMovingAverageType.axltaMovSimple _
                                  ) As Double()

        '------------------------------------------------------------------------------
        'EaseOfMovement
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Ease of Movement indicator (EoM).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------
        Dim BoxRatio As Double
        Dim MidpointMove As Double
        Dim EoMIndex As Long

        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim Result() As Double
        Dim EoMIndex1 As Long
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim EoMArrBoundary As Long
        Dim EoMBoundary As Long

        EoMArrBoundary = UBound(HLOCV)
        EoMBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If EoMBoundary > axlTAMaxRestrictedArraySize Then
                EoMBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If EoMArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(EoMBoundary)
        ' The raw series has one entry per bar after the first, so its bound is one less than the
        ' bar bound.
        ReDim Buff2(EoMBoundary - 1)

        ' Starts at bar 1, because the midpoint move needs the previous bar.
        For EoMIndex = 1 To EoMBoundary
            ' Change in (high + low) / 2 from the previous bar. Example: midpoints 10 then 11 give
            ' 1.
            MidpointMove = (HLOCV(intHigh, EoMIndex) + HLOCV(intLow, EoMIndex)) / 2 - (HLOCV(intHigh, EoMIndex - 1) + HLOCV(intLow, EoMIndex - 1)) / 2
            ' A flat bar has no range to divide by, so its box ratio is set to 0.
            If (HLOCV(intHigh, EoMIndex) - HLOCV(intLow, EoMIndex)) <> 0 Then
                ' Volume is scaled down by 10000 before dividing by the range.
                BoxRatio = (HLOCV(intVolume, EoMIndex) / 10000) / (HLOCV(intHigh, EoMIndex) - HLOCV(intLow, EoMIndex))
            Else
                BoxRatio = 0
            End If
            ' A zero box ratio (flat bar or zero volume) gives a raw value of 0 instead of
            ' dividing.
            If BoxRatio <> 0 Then
                Buff2(EoMIndex - 1) = MidpointMove / BoxRatio
            Else
                Buff2(EoMIndex - 1) = 0
            End If
        Next EoMIndex

        ' Smooths the bars−1 raw values. The averaging function checks Lag against that shorter
        ' length.
        Select Case Method
            Case axltaMovingAverageType.axltaMovSimple
                Buff1 = (MovAvg(Buff2, Lag))
            Case axltaMovingAverageType.axltaMovExponential
                Buff1 = (ExpMovAvg(Buff2, Lag))
            Case axltaMovingAverageType.axltaMovLinearWeighted
                Buff1 = (LineWeightedMovAvg(Buff2, Lag))
            Case axltaMovingAverageType.axltaMovNone
                ' No smoothing: the raw series is used directly, so every bar from 1 is defined.
                Buff1 = Buff2
            Case Else
                Throw New AXLTAUnknownMovingAverageTypeException
        End Select

        ' Bar 0 has no move and is reported as undefined.
        Result(0) = m_dblUndefinedValue
        For EoMIndex1 = 1 To EoMBoundary
            ' Shifts back by one: raw index i − 1 belongs to bar i. The smoothing prefix therefore
            ' appears at bars 1 through Lag − 1.
            Result(EoMIndex1) = Buff1(EoMIndex1 - 1)
        Next EoMIndex1

        EaseOfMovement = Result

    End Function

    ''' <summary>
    ''' Moving average scaled by (100 + Percent) / 100, giving an envelope line above or below the
    ''' average. Example: Percent 5 and average 100 give 105; Percent −5 gives 95.
    ''' </summary>
    Public Function Envelope( _
                              ByVal EIn() As Double, _
                              ByVal Lag As Long, _
                              ByVal Percent As Double, _
                              Optional ByVal Method As axltaMovingAverageType = axltaMovingAverageType.axltaMovSimple _
                            ) As Double()

        '------------------------------------------------------------------------------
        'Envelope
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Envelope indicator (E).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------

        Dim PercentBuff As Double
        Dim EIndex As Long
        Dim Buff() As Double
        Dim EInBound As Long

        EInBound = UBound(EIn)

        If m_bRestricted Then
            If EInBound > axlTAMaxRestrictedArraySize Then
                EInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag must not exceed the element count. The averaging call applies its own further lag
        ' checks.
        If EInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ' Picks the centre average. axltaMovNone is not accepted here.
        Select Case Method
            Case axltaMovingAverageType.axltaMovSimple
                Buff = (MovAvg(EIn, Lag))
            Case axltaMovingAverageType.axltaMovExponential
                Buff = (ExpMovAvg(EIn, Lag))
            Case axltaMovingAverageType.axltaMovLinearWeighted
                Buff = (LineWeightedMovAvg(EIn, Lag))
            Case Else
                Throw New AXLTAUnknownMovingAverageTypeException
        End Select

        ' Converts the percent offset into a multiplier. Example: Percent 2.5 gives 1.025.
        PercentBuff = (100 + Percent) / 100

        ' Starts at Lag − 1, so the fill values in the prefix are left unscaled.
        For EIndex = Lag - 1 To EInBound
            Buff(EIndex) = Buff(EIndex) * PercentBuff
        Next EIndex

        Envelope = Buff

    End Function

    ''' <summary>
    ''' For each column of the HLOCV matrix, computes row 1 divided by the sum of rows 2, 0 and 1.
    ''' Example: values 30, 50 and 20 in rows 2, 0 and 1 give 20 / 100 = 0.2.
    ''' </summary>
    Public Function FosbackUnchangedIssues( _
                                            ByVal HLOCV(,) As Double _
                                          ) As Double()

        '------------------------------------------------------------------------------
        'FosbackUnchangedIssues
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Fosback Unchanged issues indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------

        Dim FBIssuesIndex As Long
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim FBIArrBoundary As Long
        Dim FBIBoundary As Long

        FBIArrBoundary = UBound(HLOCV)
        FBIBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If FBIBoundary > axlTAMaxRestrictedArraySize Then
                FBIBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If FBIArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(FBIBoundary)

        For FBIssuesIndex = 0 To FBIBoundary
            ' Only a positive total is divided by. Zero or negative totals take the else branch.
            If HLOCV(intOpen, FBIssuesIndex) + HLOCV(intHigh, FBIssuesIndex) + HLOCV(intLow, FBIssuesIndex) > 0 Then
                Result(FBIssuesIndex) = HLOCV(intLow, FBIssuesIndex) / (HLOCV(intOpen, FBIssuesIndex) + HLOCV(intHigh, FBIssuesIndex) + HLOCV(intLow, FBIssuesIndex))
            Else
                ' Columns with a non-positive total get the fill value, not 0.
                Result(FBIssuesIndex) = m_dblUndefinedValue
            End If

        Next FBIssuesIndex

        FosbackUnchangedIssues = Result

    End Function

    ''' <summary>
    ''' Balance of power: (close − open) / (high − low) per bar, in −1..1 when open and close lie
    ''' within the bar. It is optionally smoothed by the chosen average over Lag. Example: open 10,
    ''' close 12, high 13, low 9 gives 0.5.
    ''' </summary>
    Public Function BalanceOfPower( _
                                   ByVal HLOCV(,) As Double, _
                                   Optional ByVal SmoothMethod As axltaMovingAverageType = axltaMovingAverageType.axltaMovNone, _
                                   Optional ByVal Lag As Long = 14 _
                                 ) As Double()

        '------------------------------------------------------------------------------
        'BalanceOfPower
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Balance Of Power (BOP) indicator
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        '-------------------------------------------------------------------------------------------------------------
        'Add-in function body
        '--------------------

        Dim BOPItemIndex As Long
        Dim BOPBuff1() As Double
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim BOPArrBoundary As Long
        Dim BOPBoundary As Long

        BOPArrBoundary = UBound(HLOCV)
        BOPBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If BOPBoundary > axlTAMaxRestrictedArraySize Then
                BOPBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If BOPArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(BOPBoundary)

        For BOPItemIndex = 0 To BOPBoundary
            ' Guards against flat bars, whose range is zero.
            If HLOCV(intHigh, BOPItemIndex) - HLOCV(intLow, BOPItemIndex) <> 0 Then
                Result(BOPItemIndex) = (HLOCV(intClose, BOPItemIndex) - HLOCV(intOpen, BOPItemIndex)) / (HLOCV(intHigh, BOPItemIndex) - HLOCV(intLow, BOPItemIndex))
            Else
                ' A flat bar reports 0.
                Result(BOPItemIndex) = 0
            End If
        Next

        ' The default axltaMovNone returns the raw per-bar values. The other methods apply the
        ' usual Lag checks and undefined prefix.
        Select Case SmoothMethod
            Case axltaMovingAverageType.axltaMovExponential
                BOPBuff1 = ExpMovAvg(Result, Lag)
            Case axltaMovingAverageType.axltaMovLinearWeighted
                BOPBuff1 = LineWeightedMovAvg(Result, Lag)
            Case axltaMovingAverageType.axltaMovSimple
                BOPBuff1 = MovAvg(Result, Lag)
            Case axltaMovingAverageType.axltaMovNone
                ' Returns the same array that was just filled, without a copy.
                BOPBuff1 = Result
            Case Else
                Throw New AXLTAUnknownMovingAverageTypeException
        End Select

        BalanceOfPower = BOPBuff1

    End Function

    'Mean
    Public Function Mean( _
                          ByVal MIn() As Double, _
                          ByVal Lag As Long _
                        ) As Double()

        '------------------------------------------------------------------------------
        'Mean
        '-------------------------------------------------------------------------------------------------------------
        'This function implements mean indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'MIn - input vector - column in a database table.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result -  mean values for MIn.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        '07/12/05 - function renamed from 'MeanIndicator' to shorter function name 'Mean'.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Mean = MovAvg(MIn, Lag)

    End Function

    'Variance
    Public Function Variance( _
                              ByVal VIn() As Double, _
                              ByVal Lag As Long _
                            ) As Double()

        '------------------------------------------------------------------------------
        'Variance
        '-------------------------------------------------------------------------------------------------------------
        'This function implements variance indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        ' Inputs:
        'VIn - input vector - column in a database table.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - variance values for VIn.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim VarianceIndex As Long
        ' Secondary loop index for the inner window sum.
        Dim VarianceIndex2 As Long
        Dim MeanVector() As Double
        Dim Result() As Double
        Dim BuffVarianceSum As Double
        Dim VInBound As Long

        VInBound = UBound(VIn)

        If m_bRestricted Then
            If VInBound > axlTAMaxRestrictedArraySize Then
                VInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Lag must not exceed the element count. Mean (MovAvg) also rejects Lag below 1.
        If VInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ' Rolling mean at each window end. Each window's deviations are taken from its own mean.
        MeanVector = Mean(VIn, Lag)

        ReDim Result(VInBound)

        For VarianceIndex = 0 To Lag - 2
            Result(VarianceIndex) = m_dblUndefinedValue
        Next VarianceIndex

        ' Population variance: the summed squared deviations divided by Lag. Example: Lag 2 on 1,
        ' 3 gives 1.
        For VarianceIndex = Lag - 1 To VInBound
            BuffVarianceSum = 0
            For VarianceIndex2 = VarianceIndex - Lag + 1 To VarianceIndex
                ' Each squared term is written as a product rather than a power.
                BuffVarianceSum = BuffVarianceSum + ((VIn(VarianceIndex2) - MeanVector(VarianceIndex)) * (VIn(VarianceIndex2) - MeanVector(VarianceIndex)))
            Next VarianceIndex2
            ' Dividing by Lag, not Lag − 1, matches the population form used in StandardDeviation.
            Result(VarianceIndex) = BuffVarianceSum / Lag
        Next VarianceIndex

        Variance = Result

    End Function

    'Covariance
    Public Function Covariance( _
                                ByVal AVIn() As Double, _
                                ByVal BVIn() As Double, _
                                ByVal Lag As Long _
                              ) As Double()

        '------------------------------------------------------------------------------
        'Covariance
        '-------------------------------------------------------------------------------------------------------------
        'This function implements covariance indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'AVIn - set A - column a in a database table.
        'BVIn - set B - column b in a database table.
        'Lag -  lag.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - covariance values for AVIn and BVIn.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim Index1 As Long
        Dim Index2 As Long
        Dim Buff As Double
        Dim AMean() As Double
        Dim BMean() As Double
        Dim Result() As Double
        Dim AVInBound As Long
        Dim BVInBound As Long

        ' Both inputs are clamped separately before their bounds are compared.
        AVInBound = UBound(AVIn)

        If m_bRestricted Then
            If AVInBound > axlTAMaxRestrictedArraySize Then
                AVInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' After clamping, two long inputs of different lengths both become 40 and pass the
        ' equality test below.
        BVInBound = UBound(BVIn)

        If m_bRestricted Then
            If BVInBound > axlTAMaxRestrictedArraySize Then
                BVInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Needs equal clamped bounds and at least Lag elements.
        If AVInBound + 1 < Lag Or AVInBound <> BVInBound Then
            Throw New AXLTAParametersNotValidException
        End If

        ' Each series gets its own rolling mean for the same windows.
        AMean = Mean(AVIn, Lag)
        BMean = Mean(BVIn, Lag)

        ReDim Result(AVInBound)

        'Fill not defined values
        For Index1 = 0 To Lag - 2
            Result(Index1) = m_dblUndefinedValue
        Next Index1

        ' Population covariance over each window: the mean of the products of deviations. Example:
        ' Lag 2 with A = 1, 3 and B = 2, 6 gives ((−1)(−2) + (1)(2)) / 2 = 2.
        For Index1 = Lag - 1 To AVInBound
            Buff = 0
            For Index2 = Index1 - Lag + 1 To Index1
                ' Both deviations use the means at the window end, Index1, not at Index2.
                Buff = Buff + ((AVIn(Index2) - AMean(Index1)) * (BVIn(Index2) - BMean(Index1)))
            Next Index2
            ' Divided by Lag, consistent with Variance, so the correlation below lies in −1..1.
            Result(Index1) = Buff / Lag
        Next Index1

        Covariance = Result

    End Function

    'Correlation Coefficient
    Public Function CorrelationCoefficient( _
                                            ByVal ACIn() As Double, _
                                            ByVal BCIn() As Double, _
                                            ByVal Lag As Long _
                                          ) As Double()

        '------------------------------------------------------------------------------
        'CorrelationCoefficient
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Correlation Coeficient indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'ACIn - input vector - column in a database table.
        'BCIn - input vector - column in a database table.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - corellation coefficients for ACIn and BCIn.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim CCBuff() As Double
        Dim VarBuff1() As Double
        Dim VarBuff2() As Double
        Dim CCIndex As Long
        Dim Result() As Double
        Dim VarBuff1Bound As Long
        Dim VarBuff2Bound As Long

        ' Covariance validates the equal-length and Lag conditions for the pair.
        CCBuff = Covariance(ACIn, BCIn, Lag)
        ' Population variances of each input over the same windows.
        VarBuff1 = Variance(ACIn, Lag)
        VarBuff2 = Variance(BCIn, Lag)

        ' Sized from the first variance buffer, which already has the clamped bound.
        VarBuff1Bound = UBound(VarBuff1)

        If m_bRestricted Then
            If VarBuff1Bound > axlTAMaxRestrictedArraySize Then
                VarBuff1Bound = axlTAMaxRestrictedArraySize
            End If
        End If

        VarBuff2Bound = UBound(VarBuff2)

        If m_bRestricted Then
            If VarBuff2Bound > axlTAMaxRestrictedArraySize Then
                VarBuff2Bound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' The second variance bound is computed but the result follows the first one. The two are
        ' equal after Covariance's check.
        ReDim Result(VarBuff1Bound)

        For CCIndex = 0 To Lag - 2
            Result(CCIndex) = m_dblUndefinedValue
        Next CCIndex

        For CCIndex = Lag - 1 To VarBuff1Bound
            ' Pearson correlation: covariance / sqrt(varA × varB). Example: covariance 2,
            ' variances 1 and 4 give 2 / 2 = 1.
            Result(CCIndex) = CCBuff(CCIndex) / System.Math.Sqrt(VarBuff1(CCIndex) * VarBuff2(CCIndex))
        Next CCIndex

        CorrelationCoefficient = Result

    End Function

    'Typical Price
    Public Function TypicalPrice( _
                                  ByVal HLOCV(,) As Double _
                                ) As Double()

        '------------------------------------------------------------------------------
        'TypicalPrice
        ' -------------------------------------------------------------------------------------------------------------
        'This function implements Typical Price indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. Item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - typical price.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim TPIndex As Long
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim BoundArr As Long
        Dim Bound As Long

        BoundArr = UBound(HLOCV)
        Bound = UBound(HLOCV, 2)

        If m_bRestricted Then
            If Bound > axlTAMaxRestrictedArraySize Then
                Bound = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If BoundArr <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(Bound)

        For TPIndex = 0 To Bound
            ' Example: high 12, low 8, close 10 gives 10. CCI computes the same quantity on its
            ' own.
            Result(TPIndex) = (HLOCV(intHigh, TPIndex) + HLOCV(intLow, TPIndex) + HLOCV(intClose, TPIndex)) / 3
        Next TPIndex

        TypicalPrice = Result

    End Function

    'Market Facilitation index
    Public Function MarketFacilitationIndex( _
                                            ByVal HLOCV(,) As Double _
                                           ) As Double()

        '----------------------------------------------------------------------------------
        'MarketFacilitationIndex
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Market Facilitation index (MFI).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. Item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - MFI values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        '07/12/05 - function renamed from 'MarketFacilitationIndexIndicator' to shorter function name 'MarketFacilitationIndex'.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------
        Dim MFIIndex As Long
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim BoundArr As Long
        Dim Bound As Long

        BoundArr = UBound(HLOCV)
        Bound = UBound(HLOCV, 2)

        If m_bRestricted Then
            If Bound > axlTAMaxRestrictedArraySize Then
                Bound = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If BoundArr <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(Bound)

        For MFIIndex = 0 To Bound
            ' Bars with zero or negative volume are not divided by.
            If HLOCV(intVolume, MFIIndex) > 0 Then
                ' Range per unit of volume. Example: range 4, volume 2000 gives 0.002.
                Result(MFIIndex) = (HLOCV(intHigh, MFIIndex) - HLOCV(intLow, MFIIndex)) / HLOCV(intVolume, MFIIndex)
            Else
                ' Zero or negative volume gives 0.
                Result(MFIIndex) = 0
            End If
        Next MFIIndex

        MarketFacilitationIndex = Result

    End Function

    'Momentum
    Public Function Momentum( _
                              ByVal MIn() As Double, _
                              ByVal Lag As Long _
                            ) As Double()

        '---------------------------------------------------------------------------------
        'Momentum
        '-------------------------------------------------------------------------------------------------------------
        'This function returns momentum indicator value.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'MIn - input vector.
        'Lag - lag.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - momentum values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        ' 03/11/05 - first time it was added.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim MomentumIndex As Long
        Dim Result() As Double
        Dim MInBound As Long

        MInBound = UBound(MIn)

        If m_bRestricted Then
            If MInBound > axlTAMaxRestrictedArraySize Then
                MInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ' Only the Lag bound is checked. With exactly Lag elements, every output is undefined.
        If MInBound + 1 < Lag Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(MInBound)

        ' Indices 0 through Lag − 1 have no value Lag steps back.
        For MomentumIndex = 0 To Lag - 1
            Result(MomentumIndex) = m_dblUndefinedValue
        Next MomentumIndex

        ' Compares each value with the one Lag steps earlier.
        For MomentumIndex = Lag To MInBound
            ' Ratio × 100, so 100 means no change. Example: 50 then 55 gives 110.
            Result(MomentumIndex) = 100 * MIn(MomentumIndex) / MIn(MomentumIndex - Lag)
        Next MomentumIndex

        Momentum = Result

    End Function

    'On balance volume
    Public Function OnBalanceVolume( _
                                     ByVal HLOCV(,) As Double _
                                   ) As Double()

        '---------------------------------------------------------------------------------
        'OnBalanceVolume
        '-------------------------------------------------------------------------------------------------------------
        'This function implements on balance volume (OBV) indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim OBVIndex As Long
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim OBVArrBoundary As Long
        Dim OBVBoundary As Long

        OBVArrBoundary = UBound(HLOCV)
        OBVBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If OBVBoundary > axlTAMaxRestrictedArraySize Then
                OBVBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        ' Needs five rows and at least two bars, because each step compares with the previous
        ' close.
        If OBVArrBoundary <> 4 Or OBVBoundary < 1 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(OBVBoundary)

        ' Index 0 seeds the running total with the fill value, and every later value builds on it.
        Result(0) = m_dblUndefinedValue

        ' Running total: carries the previous value forward, then adjusts by this bar's volume
        ' according to the close direction.
        For OBVIndex = 1 To OBVBoundary
            ' An unchanged close leaves this carried value in place.
            Result(OBVIndex) = Result(OBVIndex - 1)
            If HLOCV(intClose, OBVIndex) > HLOCV(intClose, OBVIndex - 1) Then
                ' A higher close adds the bar's volume.
                Result(OBVIndex) = Result(OBVIndex - 1) + HLOCV(intVolume, OBVIndex)
            ElseIf HLOCV(intClose, OBVIndex) < HLOCV(intClose, OBVIndex - 1) Then
                ' A lower close subtracts the bar's volume.
                Result(OBVIndex) = Result(OBVIndex - 1) - HLOCV(intVolume, OBVIndex)
            End If
        Next OBVIndex

        OnBalanceVolume = Result

    End Function

    'Price Oscillator Points Difference
    Public Function PriceOscillatorPointsDiff( _
                                               ByVal POPDIn() As Double, _
                                               Optional ByVal Lag1 As Long = 10, _
                                               Optional ByVal Lag2 As Long = 20, _
                                               Optional ByVal Method As axltaMovingAverageType = axltaMovingAverageType.axltaMovExponential _
                                             ) As Double()

        '------------------------------------------------------------------------------
        'PriceOscillatorPointsDiff
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Points difference alternative for Price Oscillator (Appel).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'POPDIn - input vector.
        'Lag1 - first lag value.
        'Lag2 - second lag value.
        'Method - moving average type.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - PriceOscillatorPointsDiff values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        ' 03/11/05 - first time it was added.
        '07/12/05 - Function name has been renamed to shorter. 'PriceOscillatorPointsDifferenceIndicator' -> 'PriceOscillatorPointsDiff'.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Select Case Method
            ' Each branch hands off to a difference function that applies its own lag checks and
            ' undefined prefix. Defaults give fast 10 minus slow 20.
            Case axltaMovingAverageType.axltaMovExponential
                ' The EMA path gives the first value at index 19 with the default lags.
                PriceOscillatorPointsDiff = ExpMovAvgDiff(POPDIn, Lag1, Lag2)
            Case axltaMovingAverageType.axltaMovSimple
                PriceOscillatorPointsDiff = MovAvgDiff(POPDIn, Lag1, Lag2)
            Case axltaMovingAverageType.axltaMovLinearWeighted
                PriceOscillatorPointsDiff = LineWeightedMovAvgDiff(POPDIn, Lag1, Lag2)
            Case Else
                Throw New AXLTAUnknownMovingAverageTypeException
        End Select

    End Function

    'Price Oscillator Percent Difference
    Public Function PriceOscillatorPercentDiff( _
                                                ByVal POPDIn() As Double, _
                                                Optional ByVal Lag1 As Long = 10, _
                                                Optional ByVal Lag2 As Long = 20, _
                                                Optional ByVal Method As axltaMovingAverageType = axltaMovingAverageType.axltaMovExponential _
                                              ) As Double()

        '------------------------------------------------------------------------------
        'PriceOscillatorPercentDiff
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Percent difference alternative for Price Oscillator indicator (Appel).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'POPDIn - input vector.
        'Lag1 - first lag value.
        'Lag2 - second lag value.
        'Method - moving average type.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - PriceOscillatorPercentDiff values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        ' 03/11/05 - first time it was added.
        '07/12/05 - Function name has been renamed to shorter. 'PriceOscillatorPercentDifferenceIndicator' -> 'PriceOscillatorPercentDiff'.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim PriceOscillatorIndex As Long
        Dim Result() As Double
        Dim MaxLag As Double
        Dim POPDInBound As Long

        ' Builds both averages with the chosen method. Each call validates its lag, and
        ' axltaMovNone is not accepted.
        Select Case Method
            Case axltaMovingAverageType.axltaMovExponential
                Buff1 = ExpMovAvg(POPDIn, Lag1)
                Buff2 = ExpMovAvg(POPDIn, Lag2)
            Case axltaMovingAverageType.axltaMovSimple
                Buff1 = MovAvg(POPDIn, Lag1)
                Buff2 = MovAvg(POPDIn, Lag2)
            Case axltaMovingAverageType.axltaMovLinearWeighted
                Buff1 = LineWeightedMovAvg(POPDIn, Lag1)
                Buff2 = LineWeightedMovAvg(POPDIn, Lag2)
            Case Else
                Throw New AXLTAUnknownMovingAverageTypeException
        End Select

        ' Clamped input bound. Both buffers share it because each averaging call clamps the same
        ' way.
        POPDInBound = UBound(POPDIn)

        If m_bRestricted Then
            If POPDInBound > axlTAMaxRestrictedArraySize Then
                POPDInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ReDim Result(POPDInBound)

        ' The larger lag sets the undefined prefix. It is held in a Double but used as a loop
        ' bound.
        MaxLag = IIf(Lag1 < Lag2, Lag2, Lag1)
        For PriceOscillatorIndex = 0 To MaxLag - 2
            Result(PriceOscillatorIndex) = m_dblUndefinedValue
        Next PriceOscillatorIndex
        For PriceOscillatorIndex = MaxLag - 1 To POPDInBound
            ' Percent difference relative to the second average. Example: 105 against 100 gives 5.
            Result(PriceOscillatorIndex) = (Buff1(PriceOscillatorIndex) - Buff2(PriceOscillatorIndex)) / Buff2(PriceOscillatorIndex) * 100
        Next PriceOscillatorIndex

        PriceOscillatorPercentDiff = Result

    End Function

    'Williams' %R 
    Public Function WilliamsR( _
                               ByVal HLOCV(,) As Double, _
                               ByVal Lag As Long _
                             ) As Double()

        '------------------------------------------------------------------------------
        'WilliamsR
        '-------------------------------------------------------------------------------------------------------------
        'This function implements William's %R indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. Item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - William's %R values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        '07/12/05 - function has been renamed to shorter. 'WilliamsRIndicator' -> 'WilliamsR'.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim WilliamsRIndex1 As Long
        Dim WilliamsRIndex2 As Long
        Dim Result() As Double
        Dim PMin As Double
        Dim PMax As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim WRArrBoundary As Long
        Dim WRBoundary As Long

        WRArrBoundary = UBound(HLOCV)
        WRBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If WRBoundary > axlTAMaxRestrictedArraySize Then
                WRBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If WRArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(WRBoundary)

        ' Seeds the extremes with bar 0. Bars 1 through Lag − 1 are folded in next to form the
        ' first Lag-bar window.
        PMax = HLOCV(intHigh, 0)
        PMin = HLOCV(intLow, 0)
        Result(0) = m_dblUndefinedValue

        ' Builds the max of the highs and the min of the lows over bars 0 through Lag − 1, marking
        ' those positions undefined.
        For WilliamsRIndex1 = 1 To Lag - 1
            Result(WilliamsRIndex1) = m_dblUndefinedValue
            If PMax < HLOCV(intHigh, WilliamsRIndex1) Then PMax = HLOCV(intHigh, WilliamsRIndex1)
            If PMin > HLOCV(intLow, WilliamsRIndex1) Then PMin = HLOCV(intLow, WilliamsRIndex1)
        Next WilliamsRIndex1
        ' First value, at index Lag − 1: 100 × (close − highest high) / (highest high − lowest
        ' low). The range is −100..0. Example: high 20, low 10, close 15 gives −50.
        Result(Lag - 1) = 100.0# * (HLOCV(intClose, Lag - 1) - PMax) / (PMax - PMin)

        ' Slides the window one bar at a time. The bar leaving is WilliamsRIndex1 − Lag, and the
        ' bar entering is WilliamsRIndex1.
        For WilliamsRIndex1 = Lag To WRBoundary
            ' Only when the leaving bar held the maximum does the maximum need rebuilding.
            ' Otherwise it is still in the window.
            If PMax = HLOCV(intHigh, WilliamsRIndex1 - Lag) Then
                ' Restarts from the oldest remaining bar.
                PMax = HLOCV(intHigh, WilliamsRIndex1 - Lag + 1)
                ' Rescans the bars still in the window, excluding the new bar, which is added just
                ' below.
                For WilliamsRIndex2 = WilliamsRIndex1 - Lag + 2 To WilliamsRIndex1 - 1
                    If PMax < HLOCV(intHigh, WilliamsRIndex2) Then PMax = HLOCV(intHigh, WilliamsRIndex2)
                Next WilliamsRIndex2
            End If
            ' Folds in the newly entered bar.
            If PMax < HLOCV(intHigh, WilliamsRIndex1) Then PMax = HLOCV(intHigh, WilliamsRIndex1)

            ' The same rebuild rule for the minimum of the lows.
            If PMin = HLOCV(intLow, WilliamsRIndex1 - Lag) Then
                PMin = HLOCV(intLow, WilliamsRIndex1 - Lag + 1)
                For WilliamsRIndex2 = WilliamsRIndex1 - Lag + 2 To WilliamsRIndex1 - 1
                    If PMin > HLOCV(intLow, WilliamsRIndex2) Then PMin = HLOCV(intLow, WilliamsRIndex2)
                Next WilliamsRIndex2
            End If
            If PMin > HLOCV(intLow, WilliamsRIndex1) Then PMin = HLOCV(intLow, WilliamsRIndex1)

            ' Uses this bar's close against the updated window extremes.
            Result(WilliamsRIndex1) = 100.0# * (HLOCV(intClose, WilliamsRIndex1) - PMax) / (PMax - PMin)
        Next WilliamsRIndex1

        WilliamsR = Result

    End Function

    'Weighted Close
    Public Function WeightedClose( _
                                   ByVal HLOCV(,) As Double _
                                 ) As Double()

        '------------------------------------------------------------------------------
        'WeightedClose
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Weighted Close indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. Item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - Weighted close values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        '07/12/05 - function has been renamed to shorter. 'WeightedCloseIndicator' -> 'WeightedClose'.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim WCIndex As Long
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim WCArrBoundary As Long
        Dim WCBoundary As Long

        WCArrBoundary = UBound(HLOCV)
        WCBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If WCBoundary > axlTAMaxRestrictedArraySize Then
                WCBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If WCArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        Dim Result() As Double

        ReDim Result(WCBoundary)

        For WCIndex = 0 To WCBoundary
            ' Counts the close twice: (2 × close + high + low) / 4. Example: close 10, high 12,
            ' low 8 gives 10.
            Result(WCIndex) = (HLOCV(intClose, WCIndex) * 2 + HLOCV(intHigh, WCIndex) + HLOCV(intLow, WCIndex)) / 4
        Next WCIndex

        WeightedClose = Result

    End Function

    'Volume Oscillator Points difference version
    Public Function VolumeOscillatorPointsDiff( _
                                                ByVal VOPDIn() As Double, _
                                                Optional ByVal Lag1 As Long = 10, _
                                                Optional ByVal Lag2 As Long = 20, _
                                                Optional ByVal Method As axltaMovingAverageType = axltaMovingAverageType.axltaMovExponential _
                                              ) As Double()

        '------------------------------------------------------------------------------
        'VolumeOscillatorPointsDiff
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Points difference alternative for volume Oscillator (Appel) indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'VOPDIn - input vector.
        'Lag1 - first lag value.
        'Lag2 - second lag value.
        'Method - moving average type.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - Volume oscillator values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        ' 03/11/05 - Function has been first time created.
        '07/12/05 - Function name has been renamed. 'VolumeOscillatorPointsDifferenceIndicator' -> 'VolumeOscillatorPointsDiff'.
        'Parameter name and type has been changed. 'ValuesIn' -> 'VOPDIn' ... and from argument to optional argument.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Select Case Method
            ' Delegates to the difference function for the chosen average. Lag checks and the
            ' undefined prefix come from there, and the defaults are 10 and 20.
            Case axltaMovingAverageType.axltaMovExponential
                VolumeOscillatorPointsDiff = ExpMovAvgDiff(VOPDIn, Lag1, Lag2)
            Case axltaMovingAverageType.axltaMovSimple
                VolumeOscillatorPointsDiff = MovAvgDiff(VOPDIn, Lag1, Lag2)
            Case axltaMovingAverageType.axltaMovLinearWeighted
                VolumeOscillatorPointsDiff = LineWeightedMovAvgDiff(VOPDIn, Lag1, Lag2)
            Case Else
                Throw New AXLTAUnknownMovingAverageTypeException
        End Select

    End Function

    'Volume Oscillator
    Public Function VolumeOscillatorPercentDiff( _
                                                 ByVal VOPDIn() As Double, _
                                                 Optional ByVal Lag1 As Long = 10, _
                                                 Optional ByVal Lag2 As Long = 20, _
                                                 Optional ByVal Method As axltaMovingAverageType = axltaMovingAverageType.axltaMovExponential _
                                               ) As Double()

        '----------------------------------------------------------------------
        'VolumeOscillatorPercentDiff
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Volume Oscillator indicator (VO).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'VOPDIn - input vector.
        'Lag1 - first lag value.
        'Lag2 - second lag value.
        'Method - moving average type.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - VO values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        ' 03/11/05 - Function has been first time created.
        '07/12/05 - Function name has been renamed. 'VolumeOscillatorPercentDifferenceIndicator' -> 'VolumeOscillatorPercentDiff'.
        'Parameter names have been changed. 'ValuesIn' -> 'VOPDIn'
        'Parameters from arguments changed to optional parameters : '... As Boolean, ... As Long, ... As axltaMovingAverageType' -> '... As Long = 10, ... As Long = 20, ...As axltaMovingAverageType = axltaMovExponential'.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim VolumeOscillatorIndex As Long
        Dim Result() As Double
        Dim MaxLag As Double
        Dim VOPDInBound As Long

        ' Both averages use the chosen method. Each call validates its lag, and axltaMovNone
        ' throws.
        Select Case Method
            Case axltaMovingAverageType.axltaMovExponential
                Buff1 = ExpMovAvg(VOPDIn, Lag1)
                Buff2 = ExpMovAvg(VOPDIn, Lag2)
            Case axltaMovingAverageType.axltaMovSimple
                Buff1 = MovAvg(VOPDIn, Lag1)
                Buff2 = MovAvg(VOPDIn, Lag2)
            Case axltaMovingAverageType.axltaMovLinearWeighted
                Buff1 = LineWeightedMovAvg(VOPDIn, Lag1)
                Buff2 = LineWeightedMovAvg(VOPDIn, Lag2)
            Case Else
                Throw New AXLTAUnknownMovingAverageTypeException
        End Select

        VOPDInBound = UBound(VOPDIn)

        If m_bRestricted Then
            If VOPDInBound > axlTAMaxRestrictedArraySize Then
                VOPDInBound = axlTAMaxRestrictedArraySize
            End If
        End If

        ReDim Result(VOPDInBound)

        ' The larger lag marks where both averages are defined.
        MaxLag = IIf(Lag1 < Lag2, Lag2, Lag1)
        For VolumeOscillatorIndex = 0 To MaxLag - 2
            Result(VolumeOscillatorIndex) = m_dblUndefinedValue
        Next VolumeOscillatorIndex
        For VolumeOscillatorIndex = MaxLag - 1 To VOPDInBound
            ' Percent difference relative to the second average. Example: a fast average 120
            ' against a slow 100 gives 20.
            Result(VolumeOscillatorIndex) = (Buff1(VolumeOscillatorIndex) - Buff2(VolumeOscillatorIndex)) / Buff2(VolumeOscillatorIndex) * 100
        Next VolumeOscillatorIndex

        VolumeOscillatorPercentDiff = Result

    End Function

    'Volatility Chaikin
    Public Function VolatilityChaikin( _
                                       ByVal HLOCV(,) As Double, _
                                       Optional ByVal Lag As Long = 10, _
                                       Optional ByVal LagROC As Long = 12 _
                                     ) As Double()

        '----------------------------------------------------------------------
        'VolatilityChaikin - see reference BUlletin of Commodity channel http://www.nabtrading.com.au/docs/pdf/nab_bull_oct02.pdf
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic Volatility Chaikin indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. Item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume.
        'Lag - lag value.
        'LagROC - volatility lag
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result -  VolatilityChaikin values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        ' 03/11/05 - first time it was added.
        ' 07/12/05 - Function name has been renamed to shorter
        ' 'VolatilityChaikinIndicator' -> 'VolatilityChaikin'.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in body
        '-----------------

        Dim VChBuff() As Double
        Dim VCIndex As Long
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim VCArrBoundary As Long
        Dim VCBoundary As Long

        VCArrBoundary = UBound(HLOCV)
        VCBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If VCBoundary > axlTAMaxRestrictedArraySize Then
                VCBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        ' Needs five rows and at least Lag + LagROC bars after clamping.
        If VCArrBoundary <> 4 Or Lag + LagROC > VCBoundary + 1 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim VChBuff(VCBoundary)

        ' Bar range, high − low, for every bar.
        For VCIndex = 0 To VCBoundary
            VChBuff(VCIndex) = HLOCV(intHigh, VCIndex) - HLOCV(intLow, VCIndex)
        Next VCIndex

        ' EMA of the ranges, defined from index Lag − 1. ExpMovAvg rejects Lag below 2.
        VChBuff = ExpMovAvg(VChBuff, Lag)
        ' Percent change over LagROC steps. Only outputs from index Lag + LagROC − 1 onward have
        ' both endpoints on defined EMA values.
        VChBuff = Volatility(VChBuff, LagROC)

        VolatilityChaikin = VChBuff

    End Function

    'Hughes Breadth Index
    Public Function HughesBreadthIndex( _
                                        ByVal HLOCV(,) As Double _
                                      ) As Double()

        '------------------------------------------------------------------------------
        'HughesBreadthIndex
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Hughes Breadth indicator.
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. Item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - Hughes breadth index values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        ' 03/11/05 - Function has been first time created.
        ' 07/12/05 - Function name has been renamed to shorter. 'HughesBreadthIndexIndicator' -> 'HughesBreadthIndex'.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim HBIIndex As Long
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim HBIArrBoundary As Long
        Dim HBIBoundary As Long

        HBIArrBoundary = UBound(HLOCV)
        HBIBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If HBIBoundary > axlTAMaxRestrictedArraySize Then
                HBIBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If HBIArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(HBIBoundary)

        For HBIIndex = 0 To HBIBoundary
            ' Divides only by a positive sum of rows 2, 0 and 1.
            If HLOCV(intOpen, HBIIndex) + HLOCV(intHigh, HBIIndex) + HLOCV(intLow, HBIIndex) > 0 Then
                ' Row 2 minus row 0, over the sum of rows 2, 0 and 1. Example: 40, 30 and 30 in
                ' those rows give 10 / 100 = 0.1.
                Result(HBIIndex) = (HLOCV(intOpen, HBIIndex) - HLOCV(intHigh, HBIIndex)) / (HLOCV(intOpen, HBIIndex) + HLOCV(intHigh, HBIIndex) + HLOCV(intLow, HBIIndex))
            Else
                ' A non-positive total gives 0.
                Result(HBIIndex) = 0
            End If

        Next HBIIndex

        HughesBreadthIndex = Result

    End Function

    'Morris Daily Pressure
    Public Function MorrisDailyPressure( _
                                         ByVal HLOCV(,) As Double, _
                                         Optional ByVal Lag As Long = 10 _
                                       ) As Double()

        '------------------------------------------------------------------------------
        'MorrisDailyPressure
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Morris Daily Pressure indicator.
        '--------------------
        'Restricted. Limits array size to 40 elements.
        '--------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. Item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume.
        'Lag - MA lag.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - Morris Daily Pressure values.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim MDPIndex As Long
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim MDPArrBoundary As Long
        Dim MDPBoundary As Long

        MDPArrBoundary = UBound(HLOCV)
        MDPBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If MDPBoundary > axlTAMaxRestrictedArraySize Then
                MDPBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If MDPArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Result(MDPBoundary)

        For MDPIndex = 0 To MDPBoundary
            ' Only bars with a positive range are divided by.
            If HLOCV(intHigh, MDPIndex) - HLOCV(intLow, MDPIndex) > 0 Then
                ' ((high − open) + (close − low)) / (2 × range). Example: high 12, low 8, open 9,
                ' close 11 gives (3 + 3) / 8 = 0.75.
                Result(MDPIndex) = (HLOCV(intHigh, MDPIndex) - HLOCV(intOpen, MDPIndex) + (HLOCV(intClose, MDPIndex) - HLOCV(intLow, MDPIndex))) / (2 * (HLOCV(intHigh, MDPIndex) - HLOCV(intLow, MDPIndex)))
            Else
                Result(MDPIndex) = 0
            End If
        Next MDPIndex

        ' Smoothed with an EMA over Lag (default 10), which validates Lag and adds its own
        ' undefined prefix.
        MorrisDailyPressure = ExpMovAvg(Result, Lag)

    End Function

    'Nicoski
    Public Function Nicoski( _
                             ByVal HLOCV(,) As Double, _
                             Optional ByVal Lag As Long = 30 _
                           ) As Double()

        '---------------------------------------------------------------------------
        'Nicoski
        '-------------------------------------------------------------------------------------------------------------
        'This function implements Nicoski indicator
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. Item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume.
        'Lag - Moving Average Lag.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - Nicoski index values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        ' 03/11/05 - Function has been first time created.
        ' 07/12/05 - Function name has been renamed to shorter. 'NicoskiIndicator' -> 'Nicoski'.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim NIIndex As Long
        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim BuffMAv() As Double
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim NIArrBoundary As Long
        Dim NIBoundary As Long

        NIArrBoundary = UBound(HLOCV)
        NIBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If NIBoundary > axlTAMaxRestrictedArraySize Then
                NIBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If NIArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Buff1(NIBoundary)
        ReDim BuffMAv(NIBoundary)
        ReDim Result(NIBoundary)

        ' Copies the high and open rows into separate vectors for MovAvg.
        For NIIndex = 0 To NIBoundary
            Buff1(NIIndex) = HLOCV(intHigh, NIIndex)
            BuffMAv(NIIndex) = HLOCV(intOpen, NIIndex)
        Next NIIndex

        ' Simple average of the opens over Lag bars.
        Buff2 = MovAvg(BuffMAv, Lag)
        ' The highs buffer is replaced by its own simple average over the same Lag.
        Buff1 = MovAvg(Buff1, Lag)

        For NIIndex = 0 To Lag - 2
            Result(NIIndex) = m_dblUndefinedValue
        Next NIIndex
        For NIIndex = Lag - 1 To NIBoundary
            ' Only positive high averages are divided by.
            If Buff1(NIIndex) > 0 Then
                ' Average open over average high. Example: 95 over 100 gives 0.95.
                Result(NIIndex) = Buff2(NIIndex) / Buff1(NIIndex)
            Else
                Result(NIIndex) = 0
            End If
        Next NIIndex

        Nicoski = Result

    End Function

    'On balance volume with averaging
    Public Function OBVwithAverageVolume( _
                                          ByVal HLOCV(,) As Double, _
                                          Optional ByVal Lag As Long = 15 _
                                        ) As Double()

        '--------------------------------------------------------------
        'OBVwithAverageVolume
        '-------------------------------------------------------------------------------------------------------------
        'This function implements On Balance Volume with Average Volume technical indicator .
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. Item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume.
        'Lag - Moving Average Lag.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - OBV with Average volumeAverage index values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        ' 03/11/05 - Function has been first time created.
        ' 07/12/05 - Function name has been renamed to shorter. 'OBVwithAverageVolumeIndicator' -> 'OBVwithAverageVolume'.
        '-------------------------------------------------------------------------------------------------------------

        Dim OBVAV() As Double
        Dim BuffAverVol() As Double
        Dim Buff() As Double

        'Add-in function body
        '--------------------

        Dim OBVAVIndex As Long
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim OBVAVArrBoundary As Long
        Dim OBVAVBoundary As Long

        OBVAVArrBoundary = UBound(HLOCV)
        OBVAVBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If OBVAVBoundary > axlTAMaxRestrictedArraySize Then
                OBVAVBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If OBVAVArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim Buff(OBVAVBoundary)
        ReDim OBVAV(OBVAVBoundary)

        ' Copies the volume row so MovAvg can average it.
        For OBVAVIndex = 0 To OBVAVBoundary
            Buff(OBVAVIndex) = HLOCV(intVolume, OBVAVIndex)
        Next OBVAVIndex

        ' Rolling simple average of volume, defined from Lag − 1.
        BuffAverVol = MovAvg(Buff, Lag)

        For OBVAVIndex = 0 To Lag - 2
            OBVAV(OBVAVIndex) = m_dblUndefinedValue
        Next OBVAVIndex

        ' First term: close × (volume − average volume) at the first bar with a full average.
        OBVAV(Lag - 1) = HLOCV(intClose, Lag - 1) * (HLOCV(intVolume, Lag - 1) - BuffAverVol(Lag - 1))

        For OBVAVIndex = Lag To OBVAVBoundary

            ' Adds each later bar's close-weighted volume surplus to the running total. Example:
            ' close 10, volume 1200, average 1000 adds 2000.
            OBVAV(OBVAVIndex) = HLOCV(intClose, OBVAVIndex) * (HLOCV(intVolume, OBVAVIndex) - BuffAverVol(OBVAVIndex)) + OBVAV(OBVAVIndex - 1)

        Next OBVAVIndex

        OBVwithAverageVolume = OBVAV

    End Function

    'On Balance Volume Oscillator
    Public Function OBVOscillator( _
                                   ByVal HLOCV(,) As Double, _
                                   Optional ByVal Lag As Long = 21 _
                                 ) As Double()

        '----------------------------------------------------------------------------------
        'OBVOscillator
        '-------------------------------------------------------------------------------------------------------------
        'This function implements basic on balance volume oscillator indicator (OBVO).
        '-------------------------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. Item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume.
        'Lag - MA lag.
        '-------------------------------------------------------------------------------------------------------------
        'Outputs:
        'Result - OBV Oscillator values.
        '-------------------------------------------------------------------------------------------------------------
        'Change Log:
        ' 03/11/05 - Function has been first time created.
        ' 07/12/05 - Function name has been renamed to shorter. 'OBVOscillatorIndicator' -> 'OBVOscillator'.
        '-------------------------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim OBVOIndex As Long
        Dim Buff1() As Double
        Dim Buff2() As Double
        Dim BuffOBV() As Double
        Dim Result() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim OBVOArrBoundary As Long
        Dim OBVOBoundary As Long

        OBVOArrBoundary = UBound(HLOCV)
        OBVOBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If OBVOBoundary > axlTAMaxRestrictedArraySize Then
                OBVOBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If OBVOArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ' OBV line, whose index 0 holds the fill value.
        BuffOBV = OnBalanceVolume(HLOCV)

        ' Holds OBV indices 1 through the bound, skipping the seed at index 0.
        ReDim Buff1(OBVOBoundary - 1)
        ' Buff1(j) = OBV(j + 1).
        For OBVOIndex = 1 To OBVOBoundary
            Buff1(OBVOIndex - 1) = BuffOBV(OBVOIndex)
        Next OBVOIndex

        ' EMA over the shifted OBV. It needs at least Lag shifted entries, so the bar bound must
        ' be at least Lag.
        Buff2 = ExpMovAvg(Buff1, Lag)

        ReDim Result(OBVOBoundary)

        ' Indices 0 through Lag − 1 cover the missing OBV seed and the EMA's prefix.
        For OBVOIndex = 0 To Lag - 1
            Result(OBVOIndex) = m_dblUndefinedValue
        Next OBVOIndex

        For OBVOIndex = Lag To OBVOBoundary
            ' EMA index i − 1 belongs to OBV bar i, so this is the average minus the current OBV.
            Result(OBVOIndex) = Buff2(OBVOIndex - 1) - BuffOBV(OBVOIndex)
        Next OBVOIndex

        OBVOscillator = Result

    End Function

    ''' <summary>
    ''' Qstick: the moving average of closes minus the moving average of opens, using the chosen
    ''' method. It is undefined before index Lag − 1. Example: average close 51, average open 50
    ''' gives 1.
    ''' </summary>
    Public Function QstickIndicator( _
                                     ByVal HLOCV(,) As Double, _
                                     ByVal Lag As Long, _
                                     ByVal Method As axltaMovingAverageType _
                                   ) As Double()

        '-------------------------------------------------------------------------------------------
        'QstickIndicator
        '-------------------------------------------------------------------------------------------
        'This function implements basic Qstick Index indicator (Q).
        '-------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. Item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume.
        'Lag - lag value.
        'Method - moving average type.
        '-------------------------------------------------------------------------------------------
        'Outputs:
        'Result - Qstick Index values
        '-------------------------------------------------------------------------------------------
        'Change log:
        ' 03/11/05 - Function has been first time created.
        '-------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim QIBuff1() As Double
        Dim QIBuff2() As Double
        Dim QIBuffMAv1() As Double
        Dim QIBuffMAv2() As Double
        Dim Result() As Double
        Dim QIIndex As Long
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim QIArrBoundary As Long
        Dim QIBoundary As Long

        QIArrBoundary = UBound(HLOCV)
        QIBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If QIBoundary > axlTAMaxRestrictedArraySize Then
                QIBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If QIArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ReDim QIBuffMAv1(QIBoundary)
        ReDim QIBuffMAv2(QIBoundary)

        ' Copies the close and open rows into vectors for the averaging functions.
        For QIIndex = 0 To QIBoundary
            QIBuffMAv1(QIIndex) = HLOCV(intClose, QIIndex)
            QIBuffMAv2(QIIndex) = HLOCV(intOpen, QIIndex)
        Next QIIndex

        ' Method has no default here. axltaMovNone and unknown values throw.
        Select Case Method
            Case axltaMovingAverageType.axltaMovExponential
                QIBuff1 = ExpMovAvg(QIBuffMAv1, Lag)
                QIBuff2 = ExpMovAvg(QIBuffMAv2, Lag)
            Case axltaMovingAverageType.axltaMovSimple
                QIBuff1 = MovAvg(QIBuffMAv1, Lag)
                QIBuff2 = MovAvg(QIBuffMAv2, Lag)
            Case axltaMovingAverageType.axltaMovLinearWeighted
                QIBuff1 = LineWeightedMovAvg(QIBuffMAv1, Lag)
                QIBuff2 = LineWeightedMovAvg(QIBuffMAv2, Lag)
            Case Else
                Throw New AXLTAUnknownMovingAverageTypeException
        End Select

        ReDim Result(QIBoundary)

        For QIIndex = 0 To Lag - 2
            Result(QIIndex) = m_dblUndefinedValue
        Next QIIndex

        For QIIndex = Lag - 1 To QIBoundary
            ' Positive when closes have averaged above opens over the window.
            Result(QIIndex) = QIBuff1(QIIndex) - QIBuff2(QIIndex)
        Next QIIndex

        QstickIndicator = Result

    End Function

    'CCI
    Public Function CCI( _
                         ByVal HLOCV(,) As Double, _
                         Optional ByVal Method As axltaMovingAverageType = axltaMovingAverageType.axltaMovSimple, _
                         Optional ByVal Lag As Long = 14 _
                       ) As Double()

        '-------------------------------------------------------------------------------------------
        'CommodityChannelIndex
        '-------------------------------------------------------------------------------------------
        'This function implements basic commodity channel index indicator (CCI).
        '-------------------------------------------------------------------------------------------
        'Restricted. Limits array size to 40 elements.
        '-------------------------------------------------------------------------------------------
        'Inputs:
        'HLOCV - first dimension index contains item type, second dimension index contains values of the the item 
        'type. Item types are: 0 - high, 1 - low, 2 - open, 3 - close, 4 - volume.
        'Lag - lag value.
        'Method - moving average type.
        '-------------------------------------------------------------------------------------------
        'Outputs:
        'Result - CCI values
        '-------------------------------------------------------------------------------------------
        'Change log:
        ' 03/11/05 - Function has been first time created.
        '-------------------------------------------------------------------------------------------

        'Add-in function body
        '--------------------

        Dim CCIIndex1 As Long
        Dim CCIIndex2 As Long
        Dim TPAverage() As Double
        Dim MeanDeviation As Double
        Dim Result() As Double
        Dim TypicalPrice() As Double
        Dim intHigh As Long
        Dim intLow As Long
        Dim intOpen As Long
        Dim intClose As Long
        Dim intVolume As Long
        Dim CCIArrBoundary As Long
        Dim CCIBoundary As Long

        CCIArrBoundary = UBound(HLOCV)
        CCIBoundary = UBound(HLOCV, 2)

        If m_bRestricted Then
            If CCIBoundary > axlTAMaxRestrictedArraySize Then
                CCIBoundary = axlTAMaxRestrictedArraySize
            End If
        End If

        intHigh = 0
        intLow = 1
        intOpen = 2
        intClose = 3
        intVolume = 4

        If CCIArrBoundary <> 4 Then
            Throw New AXLTAParametersNotValidException
        End If

        ' Typical price per bar, (high + low + close) / 3, computed locally.
        ReDim TypicalPrice(CCIBoundary)

        For CCIIndex1 = 0 To CCIBoundary
            ' Example: high 104, low 100, close 105 gives 103.
            TypicalPrice(CCIIndex1) = (HLOCV(intHigh, CCIIndex1) + HLOCV(intLow, CCIIndex1) + HLOCV(intClose, CCIIndex1)) / 3
        Next CCIIndex1

        ' Averages the typical prices with the chosen method. axltaMovNone throws.
        Select Case Method
            Case axltaMovingAverageType.axltaMovExponential
                TPAverage = ExpMovAvg(TypicalPrice, Lag)
            Case axltaMovingAverageType.axltaMovSimple
                TPAverage = MovAvg(TypicalPrice, Lag)
            Case axltaMovingAverageType.axltaMovLinearWeighted
                TPAverage = LineWeightedMovAvg(TypicalPrice, Lag)
            Case Else
                Throw New AXLTAUnknownMovingAverageTypeException
        End Select

        ReDim Result(CCIBoundary)

        ' Fills through Lag − 1. The loop below starts at Lag − 1, so that index is recomputed.
        For CCIIndex1 = 0 To Lag - 1
            Result(CCIIndex1) = m_dblUndefinedValue
        Next CCIIndex1

        ' For each window, computes the mean absolute deviation of the typical prices from the
        ' window's average.
        For CCIIndex1 = Lag - 1 To CCIBoundary
            MeanDeviation = 0
            ' Every deviation in the window is measured against the average at the window end,
            ' CCIIndex1.
            For CCIIndex2 = CCIIndex1 - Lag + 1 To CCIIndex1
                MeanDeviation = MeanDeviation + Math.Abs(TypicalPrice(CCIIndex2) - TPAverage(CCIIndex1))
            Next CCIIndex2
            ' Divided by Lag to give the mean absolute deviation.
            MeanDeviation = MeanDeviation / Lag
            ' A window with no deviation is skipped. The element keeps its earlier content: the
            ' fill value at Lag − 1, or the ReDim 0 elsewhere.
            If MeanDeviation <> 0 Then
                ' (typical − average) / (0.015 × mean deviation). Example: typical 103, average
                ' 100, deviation 2 gives 3 / 0.03 = 100.
                Result(CCIIndex1) = (TypicalPrice(CCIIndex1) - TPAverage(CCIIndex1)) / (MeanDeviation * 0.015)
            End If
        Next CCIIndex1

        CCI = Result

    End Function

#End Region

End Class
