''' <summary>
''' Drives the program's windows through their controls, as a user does. Expected values are
''' worked by hand from the relations and differentials in the forms' comments.
''' </summary>
Public Class lambdacalc_tests

    ''' <summary>
    ''' Types input into the shown window, clicks the named button and returns the output box
    ''' followed by the bidegree box in brackets.
    ''' </summary>
    Private Shared Function click(ByVal form As Form, ByVal input As String, ByVal button As String) As String
        form.Controls("txt_input").Text = input
        CType(form.Controls(button), Button).PerformClick()
        Return form.Controls("txt_output").Text & " [" & form.Controls("bideg_output").Text & "]"
    End Function

    ''' <summary>
    ''' Runs action with a timer that closes every window other than keep, and returns the text and,
    ''' for the odd-prime window, the p of each window it closed.
    ''' </summary>
    Private Shared Function closing_windows(ByVal keep As Form, ByVal action As Action) As List(Of String)
        Dim closed As New List(Of String)
        Dim timer As New Timer()
        timer.Interval = 100
        AddHandler timer.Tick,
            Sub()
                For Each open As Form In Application.OpenForms
                    If open IsNot keep Then
                        If TypeOf open Is Form_perlambda Then closed.Add("p=" & CType(open, Form_perlambda).p)
                        closed.Add(open.Text)
                        open.Close()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        action()
        timer.Dispose()
        Return closed
    End Function

    <Fact>
    Public Sub simplify_at_2_rewrites_cancels_and_drops_terms()
        Using form As New Form_lambda()
            form.Show()
            ' (1,6) = (4,3) + (3,4) and (0,7) = (6,1) + (4,3), so (4,3) cancels; (2,5) is zero.
            Assert.Equal("6 1+3 4 [7,2]", click(form, "1 6+0 7+2 5", "cmd_simplify"))
        End Using
    End Sub

    <Fact>
    Public Sub differential_at_2_is_simplified()
        Using form As New Form_lambda()
            form.Show()
            ' d(6) = (5,0) + (3,2), then (1,5) = (3,3) and (1,3) = 0.
            Assert.Equal("3 3 0 [7,2]", click(form, "1 6", "cmd_diff"))
        End Using
    End Sub

    <Fact>
    Public Sub simplify_at_odd_p_reduces_coefficients_mod_p()
        Using form As New Form_perlambda()
            form.p = 3
            form.Show()
            ' (2,0) swaps to (0,2), and (1,-1) = (-1,1) + (0,2), so (0,2) gets 2+2 = 1 mod 3.
            Assert.Equal("1(0 2)+2(-1 1) [7,2]", click(form, "2(2 0)+2(1 -1)", "cmd_simplify"))
        End Using
    End Sub

    <Fact>
    Public Sub differential_at_odd_p_follows_the_signs()
        Using form As New Form_perlambda()
            form.p = 3
            form.Show()
            ' d(2) = (1,1) and d(-1) = (0,1), signed -1 after the odd generator 2. Simplified,
            ' 1(1 1 -1) gives (-1 1 1) + (0 2 1) + (0 1 2), and 2(2 0 1) gives 2(0 2 1), which cancels.
            Assert.Equal("1(0 1 2)+1(-1 1 1) [11,2]", click(form, "1(2 -1)", "cmd_diff"))
        End Using
        Using form As New Form_perlambda()
            form.p = 11
            form.Show()
            ' Of the terms (12-t, t), only t=1 has C(119-10t, t) prime to 11: C(109,1) = 10.
            Assert.Equal("10(11 1) [239,1]", click(form, "1(12)", "cmd_diff"))
        End Using
        Using form As New Form_perlambda()
            form.p = 37
            form.Show()
            ' At t=36 the digits 36 and 35 meet; C(71,35) is past a Long, but only its value mod 37 is needed.
            Assert.Equal("36(37 1) [2735,1]", click(form, "1(38)", "cmd_diff"))
        End Using
    End Sub

    <Fact>
    Public Sub start_opens_the_window_for_the_argument()
        Dim main As System.Reflection.MethodInfo = GetType(Form_lambda).Assembly.EntryPoint
        Dim closed As List(Of String) = closing_windows(Nothing,
            Sub()
                main.Invoke(Nothing, New Object() {New String() {"3"}})
                main.Invoke(Nothing, New Object() {New String() {}})
            End Sub)
        Assert.Equal(New String() {"p=3", "LambaCalc p=3", "LambaCalc p=2"}, closed)
    End Sub

    <Theory>
    <InlineData(2, "1 5+1 2 3")>
    <InlineData(2, "1 -5")>
    <InlineData(3, "")>
    <InlineData(3, "3(2)")>
    <InlineData(3, "1(2)+1(1)")>
    Public Sub invalid_input_shows_a_message_and_keeps_the_output(ByVal p As Integer, ByVal input As String)
        Dim form As Form
        If p = 2 Then
            form = New Form_lambda()
        Else
            form = New Form_perlambda()
            CType(form, Form_perlambda).p = p
        End If
        Using form
            form.Show()
            form.Controls("txt_output").Text = "kept"
            Dim closed As List(Of String) = closing_windows(form, Sub() click(form, input, "cmd_simplify"))
            Assert.Equal(1, closed.Count)
            Assert.Equal("kept", form.Controls("txt_output").Text)
        End Using
    End Sub
End Class
