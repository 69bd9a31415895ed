' Reshapes a string against a character pattern, and can reverse that shaping. In the pattern, "x"
' or "X" copies one input character, "&" copies one in upper case, "!" copies one in lower case,
' and any other character is written as a literal. FillStringPattern and UnFillStringPattern first
' try .NET number or date formatting, and fall back to PatternFill or UnPatternFill, which step
' through pattern and input together. Every path traps exceptions and hands back an input string
' instead of throwing.
Imports System.Text

''' <summary>
''' FromLeft walks pattern and input from their first characters and appends. FromRight walks both
''' from their last characters and inserts each output character at the front, so the tails line up.
''' </summary>
Public Enum FillStringDirection As Short
    FromLeft = 0
    FromRight = 1
End Enum

''' <summary>
''' Holds no state besides the result captured by the parameterised constructor, so the public
''' functions can be called repeatedly on one instance.
''' </summary>
<Serializable()> Public Class StringPattern
    Private Const cstrX As String = "x"
    Private Const cstrAMPD As String = "&"
    Private Const cstrEX As String = "!"
    ''' <summary>
    ''' Set only by the constructors, and exposed through PatternResult.
    ''' </summary>
    Private m_strResult As String

    Private Sub InitialProperty()
        m_strResult = ""
    End Sub

#Region " Private Functions "
    ''' <summary>
    ''' Builds output one pattern character at a time. Placeholders consume one input character and
    ''' literals consume none. Example: "1234567890" with "(xxx) xxx-xxxx" gives "(123) 456-7890".
    ''' With FromRight, "12345" with "xx-xx" gives "23-45", because the walk stops when the pattern
    ''' runs out and the leading "1" is dropped.
    ''' </summary>
    Private Function PatternFill(ByVal strIn As String, ByVal strPattern As String, ByVal FillDirect As FillStringDirection) As String
        Dim blnTookInput As Boolean
        Dim pLen As Integer = 0
        Dim inLen As Integer = 0
        Dim pIndex As Integer = 0
        Dim inIndex As Integer = 0
        Dim ResultText As String = ""
        Dim blnContinue As Boolean = True
        Dim direction As Boolean = True
        Dim sbResult As New StringBuilder(255)

        Try
            pLen = strPattern.Length
            inLen = strIn.Length
            ' With an empty pattern or empty input, no walk is done and the input comes back as
            ' given.
            If pLen > 0 And inLen > 0 Then
                Select Case (FillDirect)
                    Case FillStringDirection.FromLeft
                        pIndex = 0
                        inIndex = 0
                        direction = True
                    Case FillStringDirection.FromRight
                        pIndex = pLen - 1
                        inIndex = inLen - 1
                        direction = False
                End Select
                ' Each pass either handles one pattern position or finds an index out of range.
                ' Running out of range ends the walk, after an optional tail pass.
                While (blnContinue)
                    If ((pIndex < 0) Or (pIndex >= pLen) Or (inIndex < 0) Or (inIndex >= inLen)) Then
                        blnContinue = False
                    End If
                    If (blnContinue = True) Then
                        blnTookInput = True
                        ' The pattern character is lowered first, so "X" also acts as a
                        ' placeholder. Lowering does not change "&" or "!".
                        Select Case (strPattern.Substring(pIndex, 1).ToLower)
                            Case cstrX
                                If (direction = True) Then
                                    sbResult.Append(strIn.Substring(inIndex, 1))
                                Else
                                    ' In FromRight mode characters are met in reverse order, so
                                    ' prepending restores left-to-right order in the result.
                                    sbResult.Insert(0, strIn.Substring(inIndex, 1))
                                End If
                            Case cstrAMPD
                                If (direction = True) Then
                                    sbResult.Append(strIn.Substring(inIndex, 1).ToUpper)
                                Else
                                    sbResult.Insert(0, strIn.Substring(inIndex, 1).ToUpper)
                                End If
                            Case cstrEX
                                If (direction = True) Then
                                    sbResult.Append(strIn.Substring(inIndex, 1).ToLower)
                                Else
                                    sbResult.Insert(0, strIn.Substring(inIndex, 1).ToLower)
                                End If
                            ' Any non-placeholder is copied from the pattern itself and leaves the
                            ' input position unchanged.
                            Case Else
                                If (direction = True) Then
                                    sbResult.Append(strPattern.Substring(pIndex, 1))
                                Else
                                    sbResult.Insert(0, strPattern.Substring(pIndex, 1))
                                End If
                                blnTookInput = False
                        End Select
                        ' Only a placeholder moves the input index, which keeps literals such as
                        ' "(" from using up input characters.
                        If (direction = True) Then
                            pIndex = pIndex + 1
                            If (blnTookInput = True) Then
                                inIndex = inIndex + 1
                            End If
                        Else
                            pIndex = pIndex - 1
                            If (blnTookInput = True) Then
                                inIndex = inIndex - 1
                            End If
                        End If
                    Else
                        If ((pIndex >= 0) Or (pIndex < pLen)) Then
                            ' Reached only when the input ran out first. If the pattern ran out
                            ' first, nothing more is added and any remaining input is dropped.
                            If ((inIndex < 0) Or (inIndex >= inLen)) Then
                                blnContinue = True
                                ' Tail pass: emits the pattern's trailing literals up to the next
                                ' placeholder. For example, "12" with "x-x)" gives "1-2" from the
                                ' main walk, and then ")" is added here.
                                While (blnContinue)
                                    If ((pIndex < 0) Or (pIndex >= pLen)) Then blnContinue = False
                                    If (blnContinue = True) Then
                                        If (Not strPattern.Substring(pIndex, 1).ToLower.Equals(cstrX) And Not strPattern.Substring(pIndex, 1).ToLower.Equals(cstrAMPD) And Not strPattern.Substring(pIndex, 1).ToLower.Equals(cstrEX)) Then
                                            If (direction = True) Then
                                                sbResult.Append(strPattern.Substring(pIndex, 1))
                                            Else
                                                sbResult.Insert(0, strPattern.Substring(pIndex, 1))
                                            End If
                                        Else
                                            ' The first placeholder with no input left ends the
                                            ' tail pass, so literals beyond it are not emitted.
                                            ' For example, "1" with "x-x)" gives "1-".
                                            blnContinue = False
                                        End If
                                        If (direction = True) Then
                                            pIndex = pIndex + 1
                                            If (blnTookInput = True) Then inIndex = inIndex + 1
                                        Else
                                            pIndex = pIndex - 1
                                            If (blnTookInput = True) Then inIndex = inIndex - 1
                                        End If
                                    End If
                                End While
                            End If
                        End If
                    End If
                End While
                ResultText = sbResult.ToString
            Else
                ResultText = strIn
            End If
        Catch ex As Exception
            ' Any exception inside the walk returns the input untouched rather than a partial
            ' result.
            ResultText = strIn
        Finally
            Try
                If (Not sbResult Is Nothing) Then sbResult.Remove(0, sbResult.Length)
                sbResult = Nothing
            Catch
            End Try
        End Try
        Return (ResultText)
    End Function
    ''' <summary>
    ''' Strips a pattern's literals back out of shaped text. Unlike PatternFill, every pattern
    ''' position consumes one input character, because blnTookInput is never cleared. Example:
    ''' "(123) 456-7890" with "(xxx) xxx-xxxx" gives "1234567890".
    ''' </summary>
    Private Function UnPatternFill(ByVal strIn As String, ByVal strPattern As String, ByVal FillDirect As FillStringDirection) As String
        Dim blnTookInput As Boolean
        Dim pLen As Integer = 0
        Dim inLen As Integer = 0
        Dim pIndex As Integer = 0
        Dim inIndex As Integer = 0
        Dim ResultText As String = ""
        Dim blnContinue As Boolean = True
        Dim direction As Boolean = True
        Dim sbResult As New StringBuilder(255)

        Try
            pLen = strPattern.Length
            inLen = strIn.Length
            If (pLen) > 0 And inLen > 0 Then
                Select Case FillDirect
                    Case FillStringDirection.FromLeft
                        pIndex = 0
                        inIndex = 0
                        direction = True
                    Case FillStringDirection.FromRight
                        pIndex = pLen - 1
                        inIndex = inLen - 1
                        direction = False
                End Select
                While (blnContinue)
                    If ((pIndex < 0) Or (pIndex >= pLen) Or (inIndex < 0) Or (inIndex >= inLen)) Then blnContinue = False
                    If (blnContinue = True) Then
                        blnTookInput = True
                        Select Case (strPattern.Substring(pIndex, 1).ToLower)
                            Case cstrX
                                If (direction = True) Then
                                    sbResult.Append(strIn.Substring(inIndex, 1))
                                Else
                                    sbResult.Insert(0, strIn.Substring(inIndex, 1))
                                End If
                            Case cstrAMPD
                                If (direction = True) Then
                                    sbResult.Append(strIn.Substring(inIndex, 1).ToUpper)
                                Else
                                    sbResult.Insert(0, strIn.Substring(inIndex, 1).ToUpper)
                                End If
                            Case cstrEX
                                If (direction = True) Then
                                    sbResult.Append(strIn.Substring(inIndex, 1).ToLower)
                                Else
                                    sbResult.Insert(0, strIn.Substring(inIndex, 1).ToLower)
                                End If
                            ' A literal position is compared with the input character at the same
                            ' position, ignoring case.
                            Case Else
                                If (direction = True) Then
                                    ' A matching literal is dropped. A character that differs from
                                    ' the expected literal is kept, in lower case. So "123.456"
                                    ' with "xxx-xxx" gives "123.456", because "." is not "-".
                                    If (Not strPattern.Substring(pIndex, 1).ToUpper.Equals(strIn.Substring(inIndex, 1).ToUpper)) Then
                                        sbResult.Append(strIn.Substring(inIndex, 1).ToLower)
                                    End If
                                Else
                                    If (Not strPattern.Substring(pIndex, 1).ToUpper.Equals(strIn.Substring(inIndex, 1).ToUpper)) Then
                                        sbResult.Insert(0, strIn.Substring(inIndex, 1).ToLower)
                                    End If
                                End If
                        End Select
                        ' Both indexes always move together here, so the pattern and the input
                        ' must line up position for position.
                        If (direction = True) Then
                            pIndex = pIndex + 1
                            If (blnTookInput = True) Then
                                inIndex = inIndex + 1
                            End If
                        Else
                            pIndex = pIndex - 1
                            If (blnTookInput = True) Then
                                inIndex = inIndex - 1
                            End If
                        End If
                    Else
                        If ((pIndex >= 0) Or (pIndex < pLen)) Then
                            ' Once the input is exhausted, this pass only advances past trailing
                            ' literals and appends nothing, so it never changes the result.
                            If ((inIndex < 0) Or (inIndex >= inLen)) Then
                                blnContinue = True
                                While (blnContinue)
                                    If ((pIndex < 0) Or (pIndex >= pLen)) Then blnContinue = False
                                    If (blnContinue = True) Then
                                        If (strPattern.Substring(pIndex, 1).ToLower.Equals(cstrX) Or strPattern.Substring(pIndex, 1).ToLower.Equals(cstrAMPD) Or strPattern.Substring(pIndex, 1).ToLower.Equals(cstrEX)) Then
                                            blnContinue = False
                                        End If
                                        If (direction = True) Then
                                            pIndex = pIndex + 1
                                            If (blnTookInput = True) Then inIndex = inIndex + 1
                                        Else
                                            pIndex = pIndex - 1
                                            If (blnTookInput = True) Then inIndex = inIndex - 1
                                        End If
                                    End If
                                End While
                            End If
                        End If
                    End If
                End While
                ' Any input left after the pattern ends is not carried into the result.
                ResultText = sbResult.ToString
            Else
                ResultText = strIn
            End If
        Catch ex As Exception
            ResultText = strIn
        Finally
            Try
                If (Not sbResult Is Nothing) Then sbResult.Remove(0, sbResult.Length)
                sbResult = Nothing
            Catch
            End Try
        End Try
        Return (ResultText)
    End Function

    ''' <summary>
    ''' Reports whether the pattern holds any placeholder. That decides between .NET number or date
    ''' formatting and the custom walk. On an exception, such as a null pattern, it reports False.
    ''' </summary>
    Private Function SpecialPattern(ByVal strPattern As String) As Boolean
        Dim bHas As Boolean = False
        Try
            If (strPattern.ToLower.IndexOf("x") >= 0 OrElse strPattern.ToLower.IndexOf("&") >= 0 OrElse strPattern.ToLower.IndexOf("!") >= 0) Then
                bHas = True
            End If
        Catch ex As Exception
            bHas = False
        End Try
        Return (bHas)
    End Function
#End Region

    ''' <summary>
    ''' Empty after the parameterless constructor. Otherwise it holds the FillStringPattern result
    ''' computed at construction.
    ''' </summary>
    Public ReadOnly Property PatternResult() As String
        Get
            Return (m_strResult)
        End Get
    End Property
    Public Sub New()
        MyBase.New()
        InitialProperty()
    End Sub
    ''' <summary>
    ''' Calls the parameterless constructor first to initialise the field, then overwrites it with
    ''' the filled result.
    ''' </summary>
    Public Sub New(ByVal InputString As String, Optional ByVal PatternFormat As String = "", _
                                      Optional ByVal FillDirection As FillStringDirection = FillStringDirection.FromLeft)
        Me.New()
        m_strResult = FillStringPattern(InputString, PatternFormat, FillDirection)
    End Sub

    ''' <summary>
    ''' Chooses a formatting route for InputString. Trimmed copies of the input and pattern are used
    ''' for the work, but the IsNumeric and IsDate tests and the error fallback use the untrimmed
    ''' InputString.
    ''' </summary>
    Public Function FillStringPattern(ByVal InputString As String, Optional ByVal PatternFormat As String = "", Optional ByVal FillDirection As FillStringDirection = FillStringDirection.FromLeft) As String
        Dim strResultText As String = ""
        Dim flag As Boolean = True
        Dim strInput As String
        Dim strPattern As String
        Dim dtime As DateTime

        Try
            ' strInput and strPattern stay Nothing when their argument is Nothing or empty.
            If (Not InputString Is Nothing) AndAlso (Not InputString.Equals(String.Empty)) Then
                strInput = InputString.Trim
            End If
            If (Not PatternFormat Is Nothing) AndAlso (Not PatternFormat.Equals(String.Empty)) Then
                strPattern = PatternFormat.Trim
            End If
            ' With an empty or missing pattern, strPattern is Nothing, so this call throws and the
            ' Catch returns InputString unchanged. The Else branch is reached only for an
            ' all-blank pattern, which returns the trimmed input.
            If (Not strPattern.Equals(String.Empty)) Then
                ' Numbers and dates are sent to .NET formatting only when the pattern has no
                ' placeholder. A pattern such as "(xxx) xxx-xxxx" on a numeric string still goes
                ' to PatternFill.
                If (IsNumeric(InputString)) Then
                    If (Not SpecialPattern(strPattern)) Then
                        ' The pattern is used as a .NET numeric format string, so "#,##0.00" on
                        ' "1234.5" gives "1,234.50" under a culture that uses "," and "."
                        ' separators.
                        strResultText = Convert.ToDouble(strInput).ToString(strPattern)
                        flag = False
                    End If
                Else
                    If (IsDate(InputString)) Then
                        If (Not SpecialPattern(strPattern)) Then
                            dtime = Convert.ToDateTime(strInput)
                            ' The pattern is used as a .NET date format string, such as
                            ' "yyyy-MM-dd".
                            strResultText = dtime.ToString(strPattern)
                            flag = False
                        End If
                    End If
                End If
                If (flag = True) Then
                    ' Also reached for text that is neither a number nor a date. If such a pattern
                    ' has no placeholders, PatternFill returns the pattern's literals alone; for
                    ' example "abc" with "--" gives "--".
                    strResultText = PatternFill(strInput, strPattern, FillDirection)
                End If
            Else
                ' Only an all-blank pattern gets here, and the trimmed input is returned
                ' unchanged.
                strResultText = strInput
            End If

        Catch ex As Exception
            ' Any failure returns the original, untrimmed argument.
            strResultText = InputString
        End Try
        Return (strResultText)
    End Function
    ''' <summary>
    ''' Mirrors FillStringPattern's routing, except that numbers and dates are re-rendered in their
    ''' default text form instead of with the pattern, and placeholder patterns go to UnPatternFill.
    ''' </summary>
    Public Function UnFillStringPattern(ByVal InputString As String, Optional ByVal PatternFormat As String = "", Optional ByVal FillDirection As FillStringDirection = FillStringDirection.FromLeft) As String
        Dim strResultText As String = ""
        Dim flag As Boolean = True
        Dim strInput As String
        Dim strPattern As String
        Dim dtime As DateTime

        Try
            If (Not InputString Is Nothing) AndAlso (Not InputString.Equals(String.Empty)) Then
                strInput = InputString.Trim
            End If
            If (Not PatternFormat Is Nothing) AndAlso (Not PatternFormat.Equals(String.Empty)) Then
                strPattern = PatternFormat.Trim
            End If
            ' As in FillStringPattern, a missing or empty pattern makes this call throw, and the
            ' caller gets InputString back from the Catch.
            If (Not strPattern.Equals(String.Empty)) Then
                If (IsNumeric(InputString)) Then
                    If (Not SpecialPattern(strPattern)) Then
                        ' The pattern is ignored for plain numbers. The value is parsed and
                        ' printed with default formatting, so "001.50" gives "1.5".
                        strResultText = CType(strInput, Double).ToString
                        flag = False
                    End If
                Else
                    If (IsDate(InputString)) Then
                        If (Not SpecialPattern(strPattern)) Then
                            dtime = Convert.ToDateTime(strInput)
                            ' The date is printed in the default general format of the current
                            ' culture, whatever pattern was supplied.
                            strResultText = dtime.ToString
                            flag = False
                        End If
                    End If
                End If
                If (flag = True) Then
                    ' Placeholder patterns, and text that is neither a number nor a date, are
                    ' unshaped position by position against the pattern.
                    strResultText = UnPatternFill(strInput, strPattern, FillDirection)
                End If
            Else
                strResultText = strInput
            End If

        Catch ex As Exception
            strResultText = InputString
        End Try
        Return (strResultText)
    End Function
End Class
