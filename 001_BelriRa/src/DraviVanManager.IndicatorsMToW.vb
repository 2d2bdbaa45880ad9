' Provides shared indicator functions that hand a CL, VL or HLOCV array and its lag settings to
' the matching mTA4Net method and return that method's Double array. There is also a table lookup
' that turns one integer code into another. Each wrapper runs the same sequence: the
' FreeVersionExpired check, then the library call inside a Try, then a modal message box on
' failure. The arrays are forwarded untouched, so their layout and length rules are whatever
' mTA4Net requires. The wrappers keep no state of their own and may be called in any order.
Imports TA4Net

Partial Public Class DraviVanManager


  ''' <summary>
  ''' Every indicator wrapper below follows this same contract. When FreeVersionExpired returns
  ''' True, nothing is computed and Nothing is returned. When the library call throws, the message
  ''' is shown and Nothing is returned. The caller gets Nothing in both cases and cannot tell them
  ''' apart from the return value. Lag values are passed on unchecked, so any range rule is
  ''' enforced by mTA4Net alone.
  ''' </summary>
  Public Shared Function MovAvgDiff(CL() As Double, Optional Lag1 As Integer = 12, Optional Lag2 As Integer = 26) As Double()
    ' The guard runs outside the Try block. An exception raised by FreeVersionExpired itself
    ' therefore skips the dialog and propagates to the caller.
    If FreeVersionExpired() Then
      Return Nothing
    End If
    ' X starts as Nothing so that, when the library call throws, execution falls through the Catch
    ' to Return X and yields Nothing; X is assigned only when mTA4Net returns normally.
    Dim X() As Double = Nothing
    Try
      ' Lag1 and Lag2 are forwarded in that order with no check that Lag1 is below Lag2; swapping
      ' them at a call site changes the result rather than raising an error here.
      X = mTA4Net.MovAvgDiff(CL, Lag1, Lag2)
    Catch ex As Exception
      ' MsgBox is modal, so the calling thread waits until the user dismisses it. The prompt is a
      ' decoded string specific to this wrapper joined to ex.Message, while the title id 477552066
      ' is shared by every wrapper in the file. The exception is swallowed after the dialog.
      MsgBox(EncodedStrings.Decode(477530619) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    ' Returns whatever mTA4Net produced, including an array whose length or leading entries differ
    ' from CL; nothing here pads or trims it.
    Return X
  End Function

  ''' <summary>
  ''' Forwards the one-dimensional CL array and one Lag; a Nothing CL is passed on as is, and if
  ''' mTA4Net throws on it the caller sees the dialog followed by a Nothing result.
  ''' </summary>
  Public Shared Function NegativeChanges(CL() As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.NegativeChanges(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530631) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Same one-array, one-Lag shape as NegativeChanges, calling the Sum variant with the same
  ''' default of 14.
  ''' </summary>
  Public Shared Function NegativeChangesSum(CL() As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.NegativeChangesSum(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530670) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Takes the two-dimensional HLOCV array rather than CL, so the caller must supply rows and
  ''' columns in the arrangement mTA4Net.Nicoski reads; its default Lag is 30.
  ''' </summary>
  Public Shared Function Nicoski(HLOCV(,) As Double, Optional Lag As Integer = 30) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.Nicoski(HLOCV, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530674) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' HLOCV input with a default Lag of 21, which differs from the 14 most single-lag wrappers here
  ''' use.
  ''' </summary>
  Public Shared Function OBVOscillator(HLOCV(,) As Double, Optional Lag As Integer = 21) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.OBVOscillator(HLOCV, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530717) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' HLOCV input with a default Lag of 15, passed straight to mTA4Net.OBVwithAverageVolume.
  ''' </summary>
  Public Shared Function OBVwithAverageVolume(HLOCV(,) As Double, Optional Lag As Integer = 15) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.OBVwithAverageVolume(HLOCV, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530730) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Takes no lag, so any failure can only come from the HLOCV array itself, for example an empty
  ''' or wrongly shaped array, and ends in the dialog.
  ''' </summary>
  Public Shared Function OnBalanceVolume(HLOCV(,) As Double) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.OnBalanceVolume(HLOCV)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530760) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' CL input with one Lag; a Lag of zero or a negative Lag is forwarded unchanged and is handled
  ''' only by mTA4Net.PercentChange.
  ''' </summary>
  Public Shared Function PercentChange(CL() As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.PercentChange(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530771) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Takes only CL with no lag, so the call cannot be tuned from here.
  ''' </summary>
  Public Shared Function Performance(CL() As Double) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.Performance(CL)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530808) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Mirrors NegativeChanges with the same CL input and default Lag of 14, calling PositiveChanges
  ''' instead.
  ''' </summary>
  Public Shared Function PositiveChanges(CL() As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.PositiveChanges(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530823) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Mirrors NegativeChangesSum, forwarding CL and Lag to PositiveChangesSum.
  ''' </summary>
  Public Shared Function PositiveChangesSum(CL() As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.PositiveChangesSum(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530862) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Forwards CL and one Lag to mTA4Net.PositiveNegativeChangesDiff; it does not call the separate
  ''' Positive or Negative wrappers above, so the FreeVersionExpired check runs once.
  ''' </summary>
  Public Shared Function PositiveNegativeChangesDiff(CL() As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.PositiveNegativeChangesDiff(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530866) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Adds a MovingAverageType argument whose default is axltaMovExponential. It is forwarded after
  ''' Lag1 (default 10) and Lag2 (default 20).
  ''' </summary>
  Public Shared Function PriceOscillatorPercentDiff(CL() As Double, Optional Lag1 As Integer = 10, Optional Lag2 As Integer = 20, Optional MovingAverageType As CTAFunctions.axltaMovingAverageType = CTAFunctions.axltaMovingAverageType.axltaMovExponential) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.PriceOscillatorPercentDiff(CL, Lag1, Lag2, MovingAverageType)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530921) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Same signature and defaults as PriceOscillatorPercentDiff; the two differ only in which
  ''' mTA4Net method receives the arguments.
  ''' </summary>
  Public Shared Function PriceOscillatorPointsDiff(CL() As Double, Optional Lag1 As Integer = 10, Optional Lag2 As Integer = 20, Optional MovingAverageType As CTAFunctions.axltaMovingAverageType = CTAFunctions.axltaMovingAverageType.axltaMovExponential) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.PriceOscillatorPointsDiff(CL, Lag1, Lag2, MovingAverageType)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530949) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Combines HLOCV input with one Lag and a MovingAverageType, defaulting to 14 and
  ''' axltaMovExponential.
  ''' </summary>
  Public Shared Function QstickIndicator(HLOCV(,) As Double, Optional Lag As Integer = 14, Optional MovingAverageType As CTAFunctions.axltaMovingAverageType = CTAFunctions.axltaMovingAverageType.axltaMovExponential) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.QstickIndicator(HLOCV, Lag, MovingAverageType)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477530982) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' CL input with a default Lag of 14; WilderRSI further down has the same signature but calls a
  ''' different mTA4Net method.
  ''' </summary>
  Public Shared Function RSI(CL() As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.RSI(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477531017) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' CL input with one Lag, forwarded to mTA4Net.StandardDeviation; Variance further down shares
  ''' this exact shape.
  ''' </summary>
  Public Shared Function StandardDeviation(CL() As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.StandardDeviation(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477531036) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' HLOCV input with two integers, Lag defaulting to 12 and Slowing to 26, passed in that order.
  ''' </summary>
  Public Shared Function StochasticOscillator(HLOCV(,) As Double, Optional Lag As Integer = 12, Optional Slowing As Integer = 26) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.StochasticOscillator(HLOCV, Lag, Slowing)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477531041) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' CL input with one Lag defaulting to 14, forwarded to mTA4Net.SumLag.
  ''' </summary>
  Public Shared Function SumLag(CL() As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.SumLag(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477531079) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' CL input with a default Lag of 26, larger than the single-lag default used by most wrappers
  ''' here.
  ''' </summary>
  Public Shared Function TEMA(CL() As Double, Optional Lag As Integer = 26) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.TEMA(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477531095) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Takes only HLOCV, so no argument besides the array can make mTA4Net.TrueRange throw.
  ''' </summary>
  Public Shared Function TrueRange(HLOCV(,) As Double) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.TrueRange(HLOCV)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477531109) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' HLOCV-only wrapper of the same form as TrueRange and WeightedClose.
  ''' </summary>
  Public Shared Function TypicalPrice(HLOCV(,) As Double) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.TypicalPrice(HLOCV)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477531126) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Same CL and Lag shape and default as StandardDeviation, calling mTA4Net.Variance.
  ''' </summary>
  Public Shared Function Variance(CL() As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.Variance(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477529116) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' CL input with one Lag defaulting to 14, forwarded to mTA4Net.Volatility.
  ''' </summary>
  Public Shared Function Volatility(CL() As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.Volatility(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477529134) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' HLOCV input with two lags, Lag defaulting to 10 and LagROC to 12, forwarded in that order.
  ''' </summary>
  Public Shared Function VolatilityChaikin(HLOCV(,) As Double, Optional Lag As Integer = 10, Optional LagROC As Integer = 12) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.VolatilityChaikin(HLOCV, Lag, LagROC)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477529146) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Takes the one-dimensional VL array instead of CL or HLOCV, with the same Lag1, Lag2 and
  ''' MovingAverageType defaults as the price oscillators.
  ''' </summary>
  Public Shared Function VolumeOscillatorPercentDiff(VL() As Double, Optional Lag1 As Integer = 10, Optional Lag2 As Integer = 20, Optional MovingAverageType As CTAFunctions.axltaMovingAverageType = CTAFunctions.axltaMovingAverageType.axltaMovExponential) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.VolumeOscillatorPercentDiff(VL, Lag1, Lag2, MovingAverageType)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477529183) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Same VL input and defaults as VolumeOscillatorPercentDiff, calling the PointsDiff method
  ''' instead.
  ''' </summary>
  Public Shared Function VolumeOscillatorPointsDiff(VL() As Double, Optional Lag1 As Integer = 10, Optional Lag2 As Integer = 20, Optional MovingAverageType As CTAFunctions.axltaMovingAverageType = CTAFunctions.axltaMovingAverageType.axltaMovExponential) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.VolumeOscillatorPointsDiff(VL, Lag1, Lag2, MovingAverageType)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477529210) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' HLOCV-only wrapper; like TypicalPrice, it has no parameter to tune.
  ''' </summary>
  Public Shared Function WeightedClose(HLOCV(,) As Double) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.WeightedClose(HLOCV)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477529238) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Same CL input and default Lag of 14 as RSI, but it calls mTA4Net.WilderRSI.
  ''' </summary>
  Public Shared Function WilderRSI(CL() As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.WilderRSI(CL, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477529279) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' HLOCV input with one Lag defaulting to 14, forwarded to mTA4Net.WilliamsR.
  ''' </summary>
  Public Shared Function WilliamsR(HLOCV(,) As Double, Optional Lag As Integer = 14) As Double()
    If FreeVersionExpired() Then
      Return Nothing
    End If
    Dim X() As Double = Nothing
    Try
      X = mTA4Net.WilliamsR(HLOCV, Lag)
    Catch ex As Exception
      MsgBox(EncodedStrings.Decode(477529288) & ex.Message, MsgBoxStyle.Critical, EncodedStrings.Decode(477552066))
    End Try
    Return X
  End Function

  ''' <summary>
  ''' Converts KodFillColor to a second integer through a fixed table, with no FreeVersionExpired
  ''' check and no Try. Several inputs share an output, so the mapping cannot be reversed: -8372160
  ''' and -8372224 both give 53. For example, -65536 returns 3 and -1 returns 2.
  ''' </summary>
  Public Shared Function DecodeFillColorXL(KodFillColor As Integer) As Integer
    ' Each Case compares the whole Integer exactly, with no ranges or masks, so a value differing
    ' from a listed one in any bit falls through to Case Else.
    Select Case KodFillColor
      Case -16777216
        Return 1
      Case -32640
        Return 38
      Case -65536
        Return 3
      Case -8372160
        Return 53
      Case -8388608
        Return 9
      Case -12582912
        Return 30
      Case -128
        Return 36
      Case -256
        Return 6
      Case -32704
        Return 46
      Case -32768
        Return 45
      Case -8372224
        Return 53
      Case -8355840
        Return 12
      Case -8323200
        Return 4
      Case -8323328
        Return 43
      Case -16711936
        Return 50
      Case -16744448
        Return 10
      Case -16760832
        Return 51
      Case -8355776
        Return 12
      Case -16711808
        Return 4
      Case -16711872
        Return 43
      Case -16744320
        Return 14
      Case -16744384
        Return 10
      Case -16760768
        Return 51
      Case -8355712
        Return 16
      Case -8323073
        Return 8
      Case -16711681
        Return 28
      Case -16760704
        Return 11
      Case -16776961
        Return 5
      Case -16777088
        Return 11
      Case -12550016
        Return 14
      Case -16744193
        Return 41
      Case -16744256
        Return 23
      Case -8355585
        Return 39
      Case -16777056
        Return 11
      Case -16777152
        Return 25
      Case -4144960
        Return 15
      Case -4144960
        Return 38
      Case -8355648
        Return 37
      Case -8388544
        Return 9
      Case -8388480
        Return 29
      Case -12582848
        Return 21
      Case -32513
        Return 38
      Case -65281
        Return 7
      Case -65408
        Return 26
      Case -8388353
        Return 13
      Case -12582784
        Return 21
      Case -1
        Return 2
      ' -4142 maps to itself, which is the same value Case Else returns; a caller therefore cannot
      ' tell an explicit -4142 from an unlisted code.
      Case -4142
        Return -4142
      ' Any code not in the table, such as 0 or 12345, returns -4142 instead of raising an error,
      ' so a caller must test for -4142 to detect an unknown input.
      Case Else
        Return -4142
    End Select
  End Function

End Class
