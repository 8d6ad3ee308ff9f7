Public Class Form_lambda
    Inherits System.Windows.Forms.Form
    Private Structure monomial
        Dim gen() As Integer  'indexed from homological degree: stores exponents of generators h_{i,j}.
    End Structure

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub display_bidegree(ByVal A() As monomial)
        If UBound(A(1).gen) = 0 Then
            bideg_output.Text = "0,0"
        Else
            ' The text shows topological degree first, then homological degree.
            bideg_output.Text = topological_degree(A(1)) & "," & UBound(A(1).gen)
        End If
    End Sub
    Private Sub cmd_diff_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_diff.Click
        Dim S(), T() As monomial
        Dim errormsg As String
        read_input(S)
        If is_valid_polynomial(S, errormsg) Then
            display_bidegree(S)
            compute_differential(S, T)
            simplify(T)
            display_output(T)
        Else
            MsgBox(errormsg)
        End If
    End Sub

    Private Function is_valid_polynomial(ByRef A() As monomial, ByRef errormsg As String) As Boolean
        'Checks that A is homogeneous in both hom. and top. degree and that no h_{i,j} gets raised to a negative exponent
        Dim J, N As Integer
        Dim result As Boolean = True
        ' The first monomial sets the expected degrees. The scan stops at the first mismatch and
        ' returns its message.
        If UBound(A) <> 0 Then
            Dim t0 As Integer = topological_degree(A(1))
            N = UBound(A(1).gen)
            Dim K As Integer
            For K = 1 To UBound(A)
                For J = 1 To UBound(A(K).gen)
                    If A(K).gen(J) < 0 Then
                        result = False
                        errormsg = "Invalid input"
                        GoTo finish
                    End If
                Next
                If UBound(A(K).gen) <> N Then
                    result = False
                    errormsg = "Error: not homogeneous in homological degree"
                    Exit For
                End If
                If topological_degree(A(K)) <> t0 Then
                    result = False
                    errormsg = "Error: not homogeneous in topological degree"
                    Exit For
                End If
            Next K
        End If
finish:
        Return result
    End Function
    Private Function topological_degree(ByRef A As monomial) As Integer
        'returns the topological bidegree of monomial A
        Dim J As Integer
        Dim deg As Integer = 0
        For J = 1 To UBound(A.gen)
            deg += A.gen(J)
        Next J
        Return deg
    End Function
    Private Function binom(ByRef i As Integer, ByRef j As Integer) As Integer
        'Computes the binomial coefficient "(i+j) choose i" mod 2 using Lucas's Theorem as follows:
        '    Writes i and j in base 8 and compares their binary digits.
        '    If i and j both have a 1 in the same binary place, the result is 0 mod 2, otherwise 1.
        'Deals appropriately with the fact that the digit strings are reversed.
        Dim result As Integer = 0
        Dim ival, jval As Integer
        Dim istring As String = StrReverse(Oct(i))
        Dim jstring As String = StrReverse(Oct(j))
        ' Digits past the shorter string meet a 0 and cannot clash, so only N digits are compared.
        ' Example: binom(1,2) = 1 because 3 choose 1 is odd, and binom(1,1) = 0.
        Dim N As Integer
        If Len(istring) <= Len(jstring) Then
            N = Len(istring)
        Else
            N = Len(jstring)
        End If
        Dim pos As Integer
        For pos = 1 To N
            ival = Val(Mid(istring, pos, 1))
            jval = Val(Mid(jstring, pos, 1))
            If ival >= 4 And jval >= 4 Then GoTo finish
            If ival >= 4 Then ival -= 4
            If jval >= 4 Then jval -= 4
            If ival >= 2 And jval >= 2 Then GoTo finish
            If ival >= 2 Then ival -= 2
            If jval >= 2 Then jval -= 2
            If ival >= 1 And jval >= 1 Then GoTo finish
        Next pos
        result = 1
finish:
        Return result
    End Function


    Private Sub compute_differential(ByRef A() As monomial, ByRef B() As monomial)
        'Computes the differential of A and returns it in B.
        Dim I, J, K, L As Integer
        Dim m As monomial
        ReDim B(0)
        For J = 1 To UBound(A)
            For L = 1 To UBound(A(J).gen)
                ' add_monomial copies the values out of m, so m can be rewritten for the next
                ' term.
                ReDim m.gen(UBound(A(J).gen) + 1)
                For I = 1 To L - 1
                    m.gen(I) = A(J).gen(I)
                Next I
                For I = L + 1 To UBound(A(J).gen)
                    m.gen(I + 1) = A(J).gen(I)
                Next I
                ' K stops where n-2K would go below 0, so binom never gets a negative argument.
                ' Each term puts n-K and K-1 at positions L and L+1, so it has one more index and
                ' a total one lower. Example: n = 5 tries K = 1 and K = 2; only K = 2 passes,
                ' giving (3,1).
                For K = 1 To Int(A(J).gen(L) / 2)
                    If binom(K, A(J).gen(L) - 2 * K) = 1 Then
                        m.gen(L) = A(J).gen(L) - K
                        m.gen(L + 1) = K - 1
                        add_monomial(B, m)
                    End If
                Next K
            Next L
        Next
    End Sub
    Private Sub cmd_simplify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_simplify.Click
        Dim A() As monomial
        Dim errormsg As String
        read_input(A)
        If is_valid_polynomial(A, errormsg) Then
            display_bidegree(A)
            simplify(A)
            display_output(A)
        Else
            MsgBox(errormsg)
        End If
    End Sub

    Private Sub read_input(ByRef A() As monomial)
        'Reads input from txt_input and stores it in A()
        Dim I, J As Integer
        Dim Temp_string1() As String
        ' Terms are joined by "+" and indices by single spaces. A(0) stays unused, and since Split
        ' always returns at least one string, A(1) always exists.
        Temp_string1 = Split(txt_input.Text, "+")
        ReDim A(UBound(Temp_string1) + 1)
        Dim Temp_string2() As String
        For J = 0 To UBound(Temp_string1)
            Temp_string2 = Split(Temp_string1(J), " ")
            ' A term with nothing before its first space, such as an empty input, becomes the null
            ' monomial, whose gen has upper bound 0.
            If Temp_string2(0) = "" Then 'This is the null monomial.
                ReDim A(J + 1).gen(0)
            Else
                ReDim A(J + 1).gen(UBound(Temp_string2) + 1)
                For I = 0 To UBound(Temp_string2)
                    A(J + 1).gen(I + 1) = Val(Temp_string2(I))
                Next I
            End If
        Next J
    End Sub
    Private Sub display_output(ByRef A() As monomial)
        Dim I, J As Integer
        Dim result As String
        result = ""
        ' An empty sum shows as "(null)"; a null monomial inside a sum prints as nothing between
        ' two "+".
        If UBound(A) = 0 Then result = "(null)"
        For I = 1 To UBound(A)
            For J = 1 To UBound(A(I).gen)
                If J > 1 Then result &= " "
                result &= CStr(A(I).gen(J))
            Next J
            If I < UBound(A) Then
                result &= "+"
            End If
        Next I
        txt_output.Text = result
    End Sub
    ''' <summary>
    ''' Coefficients are mod 2, so adding a monomial already present cancels it; otherwise a copy is
    ''' appended. B must be as long as the entries of A, since monomials_equal only reads A's
    ''' length.
    ''' </summary>
    Private Sub add_monomial(ByRef A() As monomial, ByRef B As monomial)
        Dim I, J As Integer
        Dim n As Integer = UBound(A)
        For J = 1 To n
            If monomials_equal(A(J), B) Then
                remove_monomial(A, J)
                GoTo finish
            End If
        Next J
        ReDim Preserve A(n + 1)
        ReDim A(n + 1).gen(UBound(B.gen))
        For I = 1 To UBound(B.gen)
            A(n + 1).gen(I) = B.gen(I)
        Next I
finish:
    End Sub

    Private Function monomials_equal(ByRef A As monomial, ByRef B As monomial) As Boolean
        'This function assumes and requires that A and B are of the same degree.
        Dim I As Integer
        Dim result As Boolean = True
        For I = 1 To UBound(A.gen)
            If A.gen(I) <> B.gen(I) Then
                result = False
                Exit For
            End If
        Next I
        Return result
    End Function
    Private Function monomial_greater_than(ByRef A As monomial, ByRef B As monomial) As Boolean
        'This function assumes and requires that A and B are of the same degree.
        Dim I As Integer
        For I = 1 To UBound(A.gen)
            If A.gen(I) > B.gen(I) Then
                monomial_greater_than = True
                GoTo finish
            ElseIf A.gen(I) < B.gen(I) Then
                monomial_greater_than = False
                GoTo finish
            End If
        Next I
        monomial_greater_than = False
finish:
    End Function


    Private Sub remove_monomial(ByRef A() As monomial, ByRef mon As Integer)
        'This sub removes the monomial appearing at A(mon) by deleting A(mon) and 
        'reindexing A() by shifting A(mon+1) to A(mon), A(mon+2) to A(mon+1), etc.
        Dim I, J As Integer
        Dim n As Integer = UBound(A)
        ' Values are copied into the previous entry's existing array, so each gen must be at least
        ' as long as the next one; homogeneity makes them equal.
        For J = mon + 1 To n
            For I = 1 To UBound(A(J).gen)
                A(J - 1).gen(I) = A(J).gen(I)
            Next I
        Next J
        ReDim Preserve A(n - 1)
    End Sub

    Private Function admissible(ByRef A As Integer, ByRef B As Integer) As Boolean
        ' A pair (a,b) is admissible when b is at most 2a; for example, (1,2) is and (1,3) is not.
        If 2 * A >= B Then
            admissible = True
        Else
            admissible = False
        End If
    End Function

    Private Sub simplify(ByRef A() As monomial)
        Dim B() As monomial
        Dim I, J, K As Integer
        Dim m As monomial
        Dim x1, y1 As Integer
Start:
        If UBound(A) <> 0 Then
            ' After is_valid_polynomial passes, every monomial has this length. m keeps it, and
            ' only positions K-1 and K change between the terms added below.
            J = UBound(A(1).gen)
            ReDim m.gen(J)
            For I = 1 To UBound(A)
                For K = 2 To J
                    If Not admissible(A(I).gen(K - 1), A(I).gen(K)) Then
                        'monomial A(I) isn't admissible.  Create m from A(I).gen by replacing 
                        'the entries in positions K-1 and K with those in the corresponding 
                        'position of a solution to the relation [i, m+2i+1]

                        For L1 As Integer = 1 To K - 2
                            m.gen(L1) = A(I).gen(L1)
                        Next L1
                        For L1 As Integer = K + 1 To J
                            m.gen(L1) = A(I).gen(L1)
                        Next L1
                        x1 = A(I).gen(K - 1)
                        y1 = A(I).gen(K)
                        remove_monomial(A, I)
                        Call compute_relation(x1, y1, B)
                        For L1 As Integer = 1 To UBound(B)
                            m.gen(K - 1) = B(L1).gen(1)
                            m.gen(K) = B(L1).gen(2)
                            add_monomial(A, m)
                        Next L1
                        GoTo Start
                    End If
                Next K
            Next I
        End If
        'Sort A:
        For J = 2 To UBound(A)
            For I = 1 To J - 1
                If monomial_greater_than(A(J), A(I)) Then
                    For K = J To I + 1 Step -1
                        m = A(K - 1)
                        A(K - 1) = A(K)
                        A(K) = m
                    Next K
                End If
            Next I
        Next J
    End Sub
    Private Sub compute_relation(ByRef i As Integer, ByRef m As Integer, ByRef C() As monomial)
        'If m isn't less than or equal to 2i, then the relation [i, m+2i+1] is equivalent mod admissible
        'terms to the sum of the elements of C.
        Dim s As Integer
        Dim x, B As Integer
        Dim n As Integer
        B = m - 2 * i - 1
        ReDim C(0)
        ' B is m-2i-1, which is at least 0 for an inadmissible pair. Int floors, so for B = 0 the
        ' bound is Int(-0.5) = -1. The loop is then skipped and C stays empty; for example, the
        ' pair (1,3) gives no terms and the monomial vanishes.
        For s = 0 To Int((B - 1) / 2)
            x = B - 2 * s - 1
            If binom(s, x) = 1 Then
                n = UBound(C)
                ReDim Preserve C(n + 1)
                ReDim C(n + 1).gen(2)
                ' Every term keeps i+m as its entry sum, so topological degree is kept. Example:
                ' (0,2) has B = 1 and only s = 0, giving (1,1).
                C(n + 1).gen(1) = i + B - s
                C(n + 1).gen(2) = 2 * i + 1 + s
            End If
        Next s
    End Sub
End Class
