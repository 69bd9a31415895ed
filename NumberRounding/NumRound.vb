' Rounds a Double to a chosen number of decimal places. A round-up value from 1 to 10 sets how
' large the remainder past the cut must be before the kept digit goes up. A NumRound object holds
' the input, decimal places, round-up value, policy and behaviour in fields. Parameterless methods
' reuse those fields, while the overloads that take arguments use them once and then write them
' back, so each call changes the defaults for the next. RoundValue rounds in one step,
' FullRoundValue repeats it one place at a time from the last digit inward, and GetRoundValue
' picks between them by behaviour; the Integer and Long variants floor the Double result.
#Region "Name Space"

#End Region

#Region "Define Class"
''' <summary>
''' Holds rounding settings, the last result and the last error between calls, so one instance is
''' meant to be used by one caller at a time.
''' </summary>
<Serializable()> _
Public Class NumRound

#Region "Member Variables Declaration"
    ''' <summary>
    ''' Round-up value forced by the RoundUp policy; it becomes a mid value of 0.9 in RoundValue, so
    ''' any remainder of at least a tenth of the last kept unit raises the kept digit.
    ''' </summary>
    Private m_cintRoundUpRoundValue As Integer = 1
    ''' <summary>
    ''' Round-up value forced by the RoundDown policy; it becomes a mid value of 0, so the digits
    ''' past the cut are simply dropped.
    ''' </summary>
    Private m_cintRoundDownRoundValue As Integer = 10
    ''' <summary>
    ''' Default round-up value set by InitialVar; it becomes a mid value of 0.5, which is ordinary
    ''' half-up rounding away from zero.
    ''' </summary>
    Private m_cintNormalRoundValue As Integer = 5
    Private m_cintNearestIntegerDecimalPlace As Integer = 0
    Private m_enumRoundPolicy As UserDefineEnum.RoundingPolicy
    Private m_intDecPlace As Integer
    ''' <summary>
    ''' Round-up value from 1 to 10 for the Controlled and Manual policies; the rounding functions
    ''' overwrite it with the value they actually used.
    ''' </summary>
    Private m_intRoundValue As Integer
    Private m_dblValue As Double
    ''' <summary>
    ''' Result of the most recent rounding call, read by the output properties; it is set to the
    ''' unrounded input when a rounding call fails.
    ''' </summary>
    Private m_RoundedValue As Double
    Private m_enumRoundBehave As UserDefineEnum.RoundBehaviour
    ''' <summary>
    ''' Last exception recorded by a setter, constructor or rounding call; FullRoundValue clears it
    ''' and checks it between its inner rounding steps.
    ''' </summary>
    Private m_LastException As Exception
#End Region

#Region "Define Properties"

    Public Property RoundingPolicy() As UserDefineEnum.RoundingPolicy

        Get

            Return Me.m_enumRoundPolicy

        End Get

        Set(ByVal Value As UserDefineEnum.RoundingPolicy)

            Try

                Me.m_enumRoundPolicy = Value

            Catch ex As Exception

                Me.m_LastException = ex

                Throw ex

            End Try

        End Set

    End Property

    ''' <summary>
    ''' Rejects negative places, records the error in m_LastException and keeps the old value.
    ''' </summary>
    Public Property DecimalPlace() As Integer

        Get

            Return Me.m_intDecPlace

        End Get

        Set(ByVal Value As Integer)

            If Value < 0 Then

                m_LastException = New Exception("Invalid Decimal Place Value !")

                Throw m_LastException

            End If

            Me.m_intDecPlace = Value

        End Set

    End Property

    Public Property RoundingBehaviour() As UserDefineEnum.RoundBehaviour

        Get

            Return Me.m_enumRoundBehave

        End Get

        Set(ByVal value As UserDefineEnum.RoundBehaviour)

            Try

                Me.m_enumRoundBehave = value

            Catch ex As Exception

                Me.m_LastException = ex

                Throw ex

            End Try

        End Set

    End Property

    ''' <summary>
    ''' Accepts 1 to 10 only: 5 gives half-up rounding, 1 rounds up almost any remainder, and 10
    ''' truncates.
    ''' </summary>
    Public Property DecimalRoundUpValue() As Integer

        Get

            Return Me.m_intRoundValue

        End Get

        Set(ByVal Value As Integer)

            If Value <= 0 Or Value > 10 Then

                Me.m_LastException = New Exception("Invalid Decimal Round Up Value !")

                Throw m_LastException

            End If

            Me.m_intRoundValue = Value

        End Set

    End Property

    Public Property InputValue() As Double

        Get

            Return Me.m_dblValue

        End Get

        Set(ByVal Value As Double)

            Me.m_dblValue = Value

        End Set

    End Property

    ''' <summary>
    ''' Returns the result of the latest rounding call, or 0 before any call.
    ''' </summary>
    Public ReadOnly Property OuputValue() As Double

        Get

            Return Me.m_RoundedValue

        End Get

    End Property

    ''' <summary>
    ''' Returns the last result as an Integer only when it has no fractional part, and 0 otherwise,
    ''' so 1.3 gives 0 while 13 gives 13. A whole value outside Integer range makes CInt throw, and
    ''' that error is recorded and rethrown.
    ''' </summary>
    Public ReadOnly Property OutputIntegerValue() As Integer

        Get

            Dim intTmp As Integer

            Try

                If (Me.m_RoundedValue - Math.Floor(Me.m_RoundedValue)) = 0 Then intTmp = CInt(Me.m_RoundedValue)

            Catch ex As Exception

                m_LastException = ex

                Throw Me.m_LastException

            End Try

            Return intTmp

        End Get

    End Property

    ''' <summary>
    ''' Long counterpart of OutputIntegerValue, with the same zero result for fractional values.
    ''' </summary>
    Public ReadOnly Property OutputLongValue() As Long

        Get

            Dim lngTmp As Long

            Try

                If (Me.m_RoundedValue - Math.Floor(Me.m_RoundedValue)) = 0 Then lngTmp = CLng(Me.m_RoundedValue)

            Catch ex As Exception

                m_LastException = ex

                Throw Me.m_LastException

            End Try

            Return lngTmp

        End Get

    End Property

#End Region

#Region "Define Construcutors"
    Public Sub New()

        Me.InitialVar()

    End Sub

    ''' <summary>
    ''' Stores policy and behaviour first, then checks that places are not negative and that the
    ''' round-up value is 1 to 10. On failure the exception is recorded and rethrown, so no object
    ''' is returned.
    ''' </summary>
    Public Sub New(ByVal RoundPolicy As UserDefineEnum.RoundingPolicy, ByVal DecimalPlace As Integer, ByVal DecimalRoundUpValue As Integer, ByVal RoundBehaviour As UserDefineEnum.RoundBehaviour)

        Me.New()

        Try

            Me.m_enumRoundPolicy = RoundPolicy

            Me.m_enumRoundBehave = RoundBehaviour

            If DecimalPlace >= 0 Then

                Me.m_intDecPlace = DecimalPlace

            Else

                Throw New Exception("Invalid Decimal Place Value !")

            End If

            If DecimalRoundUpValue <= 0 Or DecimalRoundUpValue > 10 Then Throw New Exception("Invalid Decimal Round Up Value !")

            Me.m_intRoundValue = DecimalRoundUpValue

        Catch ex As Exception

            Me.m_LastException = ex

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Chains to the four-argument constructor for validation, then stores the input; the defaults
    ''' give half-up, single-step rounding under the Controlled policy.
    ''' </summary>
    Public Sub New(ByVal InputValue As Double, ByVal DecimalPlace As Integer, Optional ByVal RoundPolicy As UserDefineEnum.RoundingPolicy = UserDefineEnum.RoundingPolicy.Controlled, Optional ByVal DecimalRoundUpValue As Integer = 5, Optional ByVal RoundBehaviour As UserDefineEnum.RoundBehaviour = UserDefineEnum.RoundBehaviour.SimpliedRound)

        Me.New(RoundPolicy, DecimalPlace, DecimalRoundUpValue, RoundBehaviour)

        Try

            Me.m_dblValue = InputValue

        Catch ex As Exception

            Me.m_LastException = ex

            Throw ex

        End Try

    End Sub

#End Region

#Region "Define Rounding Functions"

    ''' <summary>
    ''' Floors the rounded Double, so negative results move down: -1.25 at one place rounds to -1.3
    ''' and returns -2. CInt throws if the result is outside Integer range.
    ''' </summary>
    Public Function GetRoundIntegerValue() As Integer

        Return CInt(Math.Floor(GetRoundValue(Me.m_dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy, Me.m_enumRoundBehave)))

    End Function

    Public Function GetRoundIntegerValue(ByVal dblValue As Double) As Integer

        Return CInt(Math.Floor(GetRoundValue(dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy, Me.m_enumRoundBehave)))

    End Function

    Public Function GetRoundIntegerValue(ByVal dblInput As Double, ByVal intDecimalPlace As Integer, Optional ByVal intDecimalRoundUpValue As Integer = 5, Optional ByVal RoundPolicy As UserDefineEnum.RoundingPolicy = UserDefineEnum.RoundingPolicy.Controlled, Optional ByVal RoundBehaviour As UserDefineEnum.RoundBehaviour = UserDefineEnum.RoundBehaviour.SimpliedRound) As Integer

        Return CInt(Math.Floor(GetRoundValue(dblInput, intDecimalPlace, intDecimalRoundUpValue, RoundPolicy, RoundBehaviour)))

    End Function

    Public Function GetRoundLongValue() As Long

        Return CLng(Math.Floor(GetRoundValue(Me.m_dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy, Me.m_enumRoundBehave)))

    End Function

    Public Function GetRoundLongValue(ByVal dblValue As Double) As Long

        Return CLng(Math.Floor(GetRoundValue(dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy, Me.m_enumRoundBehave)))

    End Function

    Public Function GetRoundLongValue(ByVal dblInput As Double, ByVal intDecimalPlace As Integer, Optional ByVal intDecimalRoundUpValue As Integer = 5, Optional ByVal RoundPolicy As UserDefineEnum.RoundingPolicy = UserDefineEnum.RoundingPolicy.Controlled, Optional ByVal RoundBehaviour As UserDefineEnum.RoundBehaviour = UserDefineEnum.RoundBehaviour.SimpliedRound) As Long

        Return CLng(Math.Floor(GetRoundValue(dblInput, intDecimalPlace, intDecimalRoundUpValue, RoundPolicy, RoundBehaviour)))

    End Function

    ''' <summary>
    ''' Uses the stored input and settings, including the stored behaviour, to choose single-step or
    ''' stepwise rounding.
    ''' </summary>
    Public Function GetRoundValue() As Double

        Return GetRoundValue(Me.m_dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy, Me.m_enumRoundBehave)

    End Function

    Public Function GetRoundValue(ByVal dblInput As Double) As Double

        Return GetRoundValue(dblInput, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy, Me.m_enumRoundBehave)

    End Function

    ''' <summary>
    ''' SimpliedRound and any unrecognised behaviour go to RoundValue, and OverSimpliedRound goes to
    ''' FullRoundValue; the behaviour argument is not written back to the fields.
    ''' </summary>
    Public Function GetRoundValue(ByVal dblInput As Double, ByVal intDecimalPlace As Integer, Optional ByVal intDecimalRoundUpValue As Integer = 5, Optional ByVal RoundPolicy As UserDefineEnum.RoundingPolicy = UserDefineEnum.RoundingPolicy.Controlled, Optional ByVal RoundBehaviour As UserDefineEnum.RoundBehaviour = UserDefineEnum.RoundBehaviour.SimpliedRound) As Double

        Select Case RoundBehaviour

            Case UserDefineEnum.RoundBehaviour.SimpliedRound

                Return RoundValue(dblInput, intDecimalPlace, intDecimalRoundUpValue, RoundPolicy)

            Case UserDefineEnum.RoundBehaviour.OverSimpliedRound

                Return FullRoundValue(dblInput, intDecimalPlace, intDecimalRoundUpValue, RoundPolicy)

            Case Else

                Return RoundValue(dblInput, intDecimalPlace, intDecimalRoundUpValue, RoundPolicy)

        End Select

    End Function

    ''' <summary>
    ''' Like GetRoundIntegerValue but always single-step, with the same flooring of negative
    ''' results.
    ''' </summary>
    Public Function RoundIntegerValue() As Integer

        Return CInt(Math.Floor(RoundValue(Me.m_dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy)))

    End Function

    Public Function RoundIntegerValue(ByVal dblValue As Double) As Integer

        Return CInt(Math.Floor(RoundValue(dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy)))

    End Function

    Public Function RoundIntegerValue(ByVal dblInput As Double, ByVal intDecimalPlace As Integer, Optional ByVal intDecimalRoundUpValue As Integer = 5, Optional ByVal RoundPolicy As UserDefineEnum.RoundingPolicy = UserDefineEnum.RoundingPolicy.Controlled) As Integer

        Return CInt(Math.Floor(RoundValue(dblInput, intDecimalPlace, intDecimalRoundUpValue, RoundPolicy)))

    End Function

    Public Function RoundLongValue() As Long

        Return CLng(Math.Floor(RoundValue(Me.m_dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy)))

    End Function

    Public Function RoundLongValue(ByVal dblValue As Double) As Long

        Return CLng(Math.Floor(RoundValue(dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy)))

    End Function

    Public Function RoundLongValue(ByVal dblInput As Double, ByVal intDecimalPlace As Integer, Optional ByVal intDecimalRoundUpValue As Integer = 5, Optional ByVal RoundPolicy As UserDefineEnum.RoundingPolicy = UserDefineEnum.RoundingPolicy.Controlled) As Long

        Return CLng(Math.Floor(RoundValue(dblInput, intDecimalPlace, intDecimalRoundUpValue, RoundPolicy)))

    End Function

    Public Function RoundValue() As Double

        Return RoundValue(Me.m_dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy)

    End Function

    Public Function RoundValue(ByVal dblValue As Double) As Double

        Return RoundValue(dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy)

    End Function

    ''' <summary>
    ''' Rounds the magnitude and reapplies the sign afterwards, so rounding is symmetric about zero.
    ''' For 1.25 at one place with value 5: mid is 0.5 and power is 10, 12.5 + 0.5 floors to 13,
    ''' which is above floor 12, giving 1.3, and -1.25 gives -1.3. With RoundDown mid is 0 and the
    ''' result is 1.2; with RoundUp mid is 0.9, 13.4 floors to 13, giving 1.3.
    ''' </summary>
    Public Function RoundValue(ByVal dblInput As Double, ByVal intDecimalPlace As Integer, Optional ByVal intDecimalRoundUpValue As Integer = 5, Optional ByVal RoundPolicy As UserDefineEnum.RoundingPolicy = UserDefineEnum.RoundingPolicy.Controlled) As Double

        Dim bPositive As Boolean
        Dim dblNormalValue As Double
        Dim dblRoundValue As Double
        Dim dblMidValue As Double
        Dim lngCount As Long
        Dim dblPower As Double

        Try

            Me.m_RoundedValue = 0

            dblRoundValue = 0 : dblNormalValue = 0 : dblPower = 1 : lngCount = 1 : bPositive = True

            If dblInput < 0 Then

                bPositive = False : dblNormalValue = Math.Abs(dblInput)

            Else

                dblNormalValue = dblInput

            End If

            ' Policy fixes the round-up value. RoundUp and RoundDown replace the argument,
            ' Controlled and Manual validate it, and Manual also rounds to a whole number. An
            ' unrecognised policy is recorded as Controlled, with no range check on the value.
            Select Case RoundPolicy

                Case UserDefineEnum.RoundingPolicy.RoundUp

                    intDecimalRoundUpValue = Me.m_cintRoundUpRoundValue

                Case UserDefineEnum.RoundingPolicy.RoundDown

                    intDecimalRoundUpValue = Me.m_cintRoundDownRoundValue

                Case UserDefineEnum.RoundingPolicy.Manual, UserDefineEnum.RoundingPolicy.Controlled

                    If intDecimalRoundUpValue <= 0 Or intDecimalRoundUpValue > 10 Then Throw New Exception("Invalid Decimal Round Up Value !")

                    If RoundPolicy = UserDefineEnum.RoundingPolicy.Manual Then intDecimalPlace = 0

                Case Else

                    RoundPolicy = UserDefineEnum.RoundingPolicy.Controlled

            End Select

            ' Only a value outside 0 to 10, which just an unrecognised policy can pass through,
            ' falls back to 5.
            If intDecimalRoundUpValue <= 10 And intDecimalRoundUpValue >= 0 Then

                dblMidValue = intDecimalRoundUpValue

            Else

                dblMidValue = 5

            End If

            ' Turns the round-up value into the amount added before flooring: 5 gives 0.5, 1 gives
            ' 0.9 and 10 gives 0. A value of 0 stays 0 and so truncates.
            If dblMidValue > 0 Then dblMidValue = 1.0 - (dblMidValue / 10)

            ' Builds 10 to the power of the decimal places by repeated multiplication; with zero
            ' places the loop does not run and the power stays 1.
            For lngCount = 1 To intDecimalPlace

                dblPower = dblPower * 10

            Next

            dblNormalValue = dblNormalValue * dblPower

            dblRoundValue = Math.Floor(dblNormalValue + dblMidValue)

            dblNormalValue = Math.Floor(dblNormalValue)

            ' The rounded candidate is used only when adding the mid value crossed into the next
            ' whole unit; otherwise the truncated value is kept.
            If dblRoundValue > dblNormalValue Then

                Me.m_RoundedValue = dblRoundValue / dblPower

            Else

                Me.m_RoundedValue = dblNormalValue / dblPower

            End If

            If Not bPositive Then Me.m_RoundedValue = Me.m_RoundedValue * -1

        Catch ex As Exception

            ' On failure the result becomes the unrounded input, so OuputValue never shows a
            ' partial value, and the exception is rethrown.
            Me.m_LastException = ex

            Me.m_RoundedValue = dblInput

            Throw ex

        Finally

            ' Runs even on failure. The values actually used (Manual's zero places, a forced
            ' round-up value, Controlled in place of an unrecognised policy) become the defaults
            ' for later parameterless calls.
            Me.m_intDecPlace = intDecimalPlace

            Me.m_intRoundValue = intDecimalRoundUpValue

            Me.m_enumRoundPolicy = RoundPolicy

            Me.m_dblValue = dblInput

        End Try

        Return Me.m_RoundedValue

    End Function

    ''' <summary>
    ''' Stepwise counterpart of RoundIntegerValue, flooring the result the same way.
    ''' </summary>
    Public Function FullRoundIntegerValue() As Integer

        Return CInt(Math.Floor(FullRoundValue(Me.m_dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy)))

    End Function

    Public Function FullRoundIntegerValue(ByVal dblValue As Double) As Integer

        Return CInt(Math.Floor(FullRoundValue(dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy)))

    End Function

    Public Function FullRoundIntegerValue(ByVal dblInput As Double, ByVal intDecimalPlace As Integer, Optional ByVal intDecimalRoundUpValue As Integer = 5, Optional ByVal RoundPolicy As UserDefineEnum.RoundingPolicy = UserDefineEnum.RoundingPolicy.Controlled) As Integer

        Return CInt(Math.Floor(FullRoundValue(dblInput, intDecimalPlace, intDecimalRoundUpValue, RoundPolicy)))

    End Function

    Public Function FullRoundLongValue() As Long

        Return CLng(Math.Floor(FullRoundValue(Me.m_dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy)))

    End Function

    Public Function FullRoundLongValue(ByVal dblValue As Double) As Long

        Return CLng(Math.Floor(FullRoundValue(dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy)))

    End Function

    Public Function FullRoundLongValue(ByVal dblInput As Double, ByVal intDecimalPlace As Integer, Optional ByVal intDecimalRoundUpValue As Integer = 5, Optional ByVal RoundPolicy As UserDefineEnum.RoundingPolicy = UserDefineEnum.RoundingPolicy.Controlled) As Long

        Return CLng(Math.Floor(FullRoundValue(dblInput, intDecimalPlace, intDecimalRoundUpValue, RoundPolicy)))

    End Function

    Public Function FullRoundValue() As Double

        Return FullRoundValue(Me.m_dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy)

    End Function

    Public Function FullRoundValue(ByVal dblValue As Double) As Double

        Return FullRoundValue(dblValue, Me.m_intDecPlace, Me.m_intRoundValue, Me.m_enumRoundPolicy)

    End Function

    ''' <summary>
    ''' Rounds one decimal place at a time from the last digit inward, so a carry can ripple
    ''' outward. For 0.46875 at zero places with value 5 there are five digits, and the steps give
    ''' 0.4688, 0.469, 0.47, 0.5 and finally 1, whereas single-step RoundValue gives 0.
    ''' </summary>
    Public Function FullRoundValue(ByVal dblInput As Double, ByVal intDecimalPlace As Integer, Optional ByVal intDecimalRoundUpValue As Integer = 5, Optional ByVal RoundPolicy As UserDefineEnum.RoundingPolicy = UserDefineEnum.RoundingPolicy.Controlled) As Double

        Dim bPositive As Boolean
        Dim dblTmp As Double
        Dim dblTmpValue As Double
        Dim intCount As Integer

        Try

            dblTmpValue = 0 : dblTmp = 0 : bPositive = True

            Me.m_RoundedValue = 0

            dblTmp = 0

            intCount = 0

            bPositive = True

            If dblInput < 0 Then bPositive = False

            Select Case RoundPolicy

                Case UserDefineEnum.RoundingPolicy.RoundUp

                    intDecimalRoundUpValue = Me.m_cintRoundUpRoundValue

                Case UserDefineEnum.RoundingPolicy.RoundDown

                    intDecimalRoundUpValue = Me.m_cintRoundDownRoundValue

                Case UserDefineEnum.RoundingPolicy.Manual, UserDefineEnum.RoundingPolicy.Controlled

                    If intDecimalRoundUpValue <= 0 Or intDecimalRoundUpValue > 10 Then Throw New Exception("Invalid Decimal Round Up Value !")

                    If RoundPolicy = UserDefineEnum.RoundingPolicy.Manual Then intDecimalPlace = 0

                Case Else

                    RoundPolicy = UserDefineEnum.RoundingPolicy.Controlled

            End Select

            dblTmp = Math.Abs(dblInput)

            ' An error recorded by an earlier call must not stop this one.
            Me.m_LastException = Nothing

            ' Counts decimal digits by scaling by 10 until the value is whole. A double that is
            ' not an exact short decimal can take many steps, until it is large enough to be
            ' whole.
            Do Until Math.Floor(dblTmp) = dblTmp

                dblTmp = dblTmp * 10

                intCount += 1

            Loop

            ' Restarts from the unscaled magnitude; the sign is reapplied after the loop.
            dblTmp = Math.Abs(dblInput)

            ' Rounds at intCount places, then one fewer, down to intDecimalPlace inclusive. If the
            ' input has no more digits than that, the loop does not run and the magnitude comes
            ' back unchanged. Each inner call writes its own settings into the fields, and the
            ' Finally below replaces them. With the Manual policy every inner call rounds to a
            ' whole number.
            Do Until intCount < intDecimalPlace

                dblTmp = RoundValue(dblTmp, intCount, intDecimalRoundUpValue, RoundPolicy)

                ' Stops stepping once an error has been recorded, so no further step builds on a
                ' failed one.
                If Not Me.m_LastException Is Nothing Then Exit Do

                intCount -= 1

            Loop

            If Me.m_LastException Is Nothing Then

                If Not bPositive Then dblTmp = dblTmp * -1

                Me.m_RoundedValue = dblTmp

            Else

                ' When an error has been recorded, the unrounded input is kept as the result.
                Me.m_RoundedValue = dblInput

            End If

        Catch ex As Exception

            Me.m_RoundedValue = dblInput

            Me.m_LastException = ex

            Throw ex

        Finally

            ' As in RoundValue, the effective settings and the original input are stored after
            ' every call, replacing those left by the inner RoundValue calls.
            Me.m_intDecPlace = intDecimalPlace

            Me.m_intRoundValue = intDecimalRoundUpValue

            Me.m_enumRoundPolicy = RoundPolicy

            Me.m_dblValue = dblInput

        End Try

        Return Me.m_RoundedValue

    End Function

#End Region

#Region "Define Initialize Functions"

    ''' <summary>
    ''' Sets the defaults shared by all constructors: zero places, round-up value 5 for half-up
    ''' rounding, Controlled policy and SimpliedRound behaviour, with no result and no error.
    ''' </summary>
    Private Sub InitialVar()

        Me.m_LastException = Nothing

        Me.m_intDecPlace = 0

        Me.m_intRoundValue = Me.m_cintNormalRoundValue

        Me.m_dblValue = 0

        Me.m_RoundedValue = 0

        Me.m_enumRoundPolicy = UserDefineEnum.RoundingPolicy.Controlled

        Me.m_enumRoundBehave = UserDefineEnum.RoundBehaviour.SimpliedRound

    End Sub

#End Region

End Class
#End Region
