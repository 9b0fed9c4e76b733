''' <summary>
''' Evaluates arithmetic expression strings recursively. AusdruckParsen finds the loosest-binding
''' operator outside parentheses, splits the text there and evaluates both halves. If there is no
''' such operator, it strips enclosing parentheses, unary signs or a one-argument function call, or
''' else parses a number. The Precedence enum ranks the operators, and Factorial backs the factorial
''' function. Two further helpers turn German dotted dates into SQL date text.
''' </summary>
Public Class Mathematisches
    ''' <summary>
    ''' Unbalanced parentheses and text that is not a number both throw FormatException. Empty text
    ''' gives 0, so "-" evaluates to -0.
    ''' </summary>
    Public Shared Function AusdruckParsen(expression As String) As Double

        Dim short_string As String = expression.Replace(" ", "")
        Dim length As Integer = Len(short_string)

        ' If it's empty, return 0.
        If length = 0 Then Return 0

        Dim op_loc As Integer ' Location of a low-precedence operator.
        ' Lower enum values bind looser. level starts at None, the highest value. An operator is
        ' taken when its rank is at or below level, so the rightmost of the loosest operators
        ' wins, and chains group to the left. For example, "8-3-2" splits at the second "-",
        ' giving (8-3)-2 = 3.
        Dim level As Precedence    ' Precedence of the lowest operator found.
        Dim prev_unary As Boolean ' True if a + or - at this position would be unary.
        Dim is_unary As Boolean ' True if a following + or - would be unary.

        ' See if the string has any low-precedence operators.
        Dim paren_level As Integer = 0
        op_loc = 0
        ' Starting as True makes a leading + or - count as a sign, not a binary operator.
        prev_unary = True
        level = Precedence.None
        Dim i As Integer
        For i = 0 To length - 1
            ' Examine the character at position i.
            Dim c As String = short_string.Substring(i, 1)

            ' Check for operators.
            is_unary = False
            If c = " " Then
                ' Don't check for spaces.
            ElseIf c = "(" Then
                paren_level += 1
                ' A sign right after "(" is unary, as in "(-2)".
                is_unary = True
            ElseIf c = ")" Then
                paren_level -= 1
                is_unary = False
                ' Throws as soon as closes outnumber opens while scanning left to right.
                If paren_level < 0 _
                Then Throw New FormatException _
                                             ("Too many close parentheses in '" _
                                             & expression & "'")
            ElseIf paren_level = 0 AndAlso (c = "^" Or c = "*" Or
                                           c = "/" Or c = "\" Or
                                           c = "%" Or c = "+" Or
                                           c = "-") _
            Then
                ' This is an operator outside of parentheses.
                is_unary = True

                ' "%" ranks below "*" and "/", and "\" lies between them. So "7%4*2" splits at "%"
                ' and gives 7 Mod 8 = 7.
                Select Case c
                    Case "^"
                        If level >= Precedence.Power Then
                            level = Precedence.Power
                            op_loc = i
                        End If
                    Case "*", "/"
                        If level >= Precedence.Times Then
                            level = Precedence.Times
                            op_loc = i
                        End If
                    Case "\"
                        If level >= Precedence.IntDiv Then
                            level = Precedence.IntDiv
                            op_loc = i
                        End If
                    Case "%"
                        If level >= Precedence.Modulus Then
                            level = Precedence.Modulus
                            op_loc = i
                        End If
                    Case "+", "-"
                        ' + and - split only after an operand. In "2*-3" the "-" follows "*", so
                        ' the split is at "*", giving 2 * -3 = -6.
                        If Not prev_unary And level >= Precedence.Plus Then
                            level = Precedence.Plus
                            op_loc = i
                        End If
                End Select
            End If

            prev_unary = is_unary
        Next i

        ' Error check.
        If paren_level <> 0 _
        Then Throw New FormatException("Missing close parenthesis in '" & expression & "'")

        ' True only when some operator outside parentheses was recorded.
        If level < Precedence.None Then
            ' We found an operator. Split the expression
            ' at that point.
            Dim left_string As String = short_string.Substring(0, op_loc)
            Dim right_string As String = short_string.Substring(op_loc + 1)
            Select Case short_string.Substring(op_loc, 1)
                Case "^"
                    Return AusdruckParsen(left_string) ^
                        AusdruckParsen(right_string)
                Case "*"
                    Return AusdruckParsen(left_string) *
                        AusdruckParsen(right_string)
                Case "/"
                    ' This is Double division, so dividing by zero gives Infinity or NaN, not an
                    ' exception.
                    Return AusdruckParsen(left_string) /
                        AusdruckParsen(right_string)
                Case "\"
                    ' CLng rounds each side to the nearest whole number, with halves going to
                    ' even, before the integer division. So "7.6\2" becomes 8\2 = 4.
                    Return CLng(AusdruckParsen(left_string)) \
                        CLng(AusdruckParsen(right_string))
                Case "%"
                    ' Mod on Doubles keeps fractions, for example 5.5%2 = 1.5.
                    Return AusdruckParsen(left_string) Mod
                        AusdruckParsen(right_string)
                Case "+"
                    Return AusdruckParsen(left_string) +
                        AusdruckParsen(right_string)
                Case "-"
                    Return AusdruckParsen(left_string) -
                        AusdruckParsen(right_string)
            End Select
        End If

        ' Check for enclosing parentheses.
        If (short_string.StartsWith("(") _
        And short_string.EndsWith(")")) _
        Then Return AusdruckParsen(short_string.Substring(1, length - 2))

        ' Check for unary -.
        If short_string.StartsWith("-") _
        Then Return -AusdruckParsen(short_string.Substring(1))

        ' Check for unary +.
        If short_string.StartsWith("+") _
        Then Return AusdruckParsen(short_string.Substring(1))

        ' See if the expression starts with a function name.
        Dim start_paren As Integer
        ' A function call needs at least six characters and a final ")". The name is the text
        ' before the first "(", matched without regard to case. An unknown name falls through to
        ' Double.Parse and ends in FormatException.
        If length > 5 And (short_string.EndsWith(")")) Then
            start_paren = short_string.IndexOf("(")
            If start_paren > 0 Then
                Dim func_name As String = short_string.Substring(0, start_paren)
                Dim term_string As String =
                    short_string.Substring(start_paren + 1,
                        length - start_paren - 2)
                Select Case func_name.ToLower
                    Case "sin"
                        Return Math.Sin(AusdruckParsen(term_string))
                    Case "cos"
                        Return Math.Cos(AusdruckParsen(term_string))
                    Case "tan"
                        Return Math.Tan(AusdruckParsen(term_string))
                    Case "sqrt"
                        Return Math.Sqrt(AusdruckParsen(term_string))
                    Case "floor"
                        Return Math.Floor(AusdruckParsen(term_string))
                    Case "ceiling"
                        Return Math.Ceiling(AusdruckParsen(term_string))
                    Case "round"
                        Return Math.Round(AusdruckParsen(term_string))
                    Case "factorial"
                        ' Non-integer arguments make Factorial throw ArgumentException, which is
                        ' not turned into FormatException.
                        Return Factorial(AusdruckParsen(term_string))
                End Select
            End If
        End If

        ' Return the value of this constant.
        Try
            ' Double.Parse follows the current culture's number format. Any parse failure is
            ' reported as FormatException quoting the whole expression.
            Return Double.Parse(short_string)
        Catch e As Exception
            Throw New FormatException("Error evaluating '" _
                & expression & "' as a constant.")
        End Try
    End Function

    ''' <summary>
    ''' Only the relative order of the values matters here. A smaller value means the expression is
    ''' split at that operator first.
    ''' </summary>
    Private Enum Precedence
        None = 11
        Unary = 10
        Power = 9
        Times = 8
        Div = 7
        IntDiv = 6
        Modulus = 5
        Plus = 4
    End Enum

    Private Shared Function Factorial(ByVal value As Double) As Double
        ' CLng rounds, so any value with a fraction differs from its rounded form and is rejected.
        ' For example, 2.5 is rejected and 3 is accepted.
        If value <> CLng(value) Then
            Throw New ArgumentException("Parameter to Factorial function " & _
                "must be an integer in Factorial(" & Format$(value) & ")")
        End If

        Dim result As Double = 1
        ' Multiplies downward, so 5 gives 5*4*3*2 = 120. Zero and negative integers skip the loop
        ' and return 1.
        While value > 1
            result *= value
            value -= 1
        End While
        Return result
    End Function

    'Parameter Ausdruck muss im Format (DATUM, ZEIT) vorliegen
    Public Shared Function deDatumZeitZuSQLDatumZeit(ByVal strInput As String) As String

        ' Expects "dd.MM.yyyy, HH:mm" and returns "yyyy-MM-dd HH:mm". The date comes from the text
        ' before the first comma.
        Dim TempAusdruck = strInput

        'Entferne Zeit
        TempAusdruck = TempAusdruck.Split(",").First

        Dim s = TempAusdruck.Split(".")
        ' The time is the text after the last space, so the comma must be followed by a space.
        ' With fewer than three dot-separated parts, s(2) throws IndexOutOfRangeException.
        Return s(2) + "-" + s(1) + "-" + s(0) + " " + strInput.Split(" ").Last

    End Function

    Public Shared Function deDatumZuSQLDatum(ByVal strInput As String) As String

        Dim s = strInput.Split(".")
        ' Reverses "dd.MM.yyyy" into "yyyy-MM-dd" without checking the parts. Fewer than three
        ' parts throw IndexOutOfRangeException.
        Return s(2) + "-" + s(1) + "-" + s(0)

    End Function

End Class
