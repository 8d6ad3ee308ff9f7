''' <summary>
''' Parses a typed sum of terms into an array of monomials and checks that every term has the same
''' length and degree. It then either rewrites the sum into terms whose neighbouring entries pass
''' the admissible test, or applies the differential first and then rewrites the result. Both button
''' handlers run the same chain: read_input, is_valid_polynomial, display_bidegree, then
''' compute_differential and/or simplify, then display_output. Polynomial arrays leave slot 0
''' unused, so UBound 0 means the zero polynomial, and each monomial keeps its coefficient in
''' gen(0). All arithmetic reads the shared modulus p, which nothing in this class assigns.
''' </summary>
Public Class Form_perlambda
    ''' <summary>
    ''' Modulus for every coefficient reduction, base-p expansion, degree formula and relation
    ''' formula.
    ''' </summary>
    Public p As Integer

    ''' <summary>
    ''' gen(0) is the coefficient and gen(1) onward are the entries; positive and non-positive
    ''' entries follow different rules in the degree, differential and relation code.
    ''' </summary>
    Private Structure monomial
        Dim gen() As Integer
    End Structure

    ''' <summary>
    ''' Shows only the first term's degree and entry count; that stands for the whole input because
    ''' is_valid_polynomial has already required every term to match it.
    ''' </summary>
    Private Sub display_bidegree(ByVal A() As monomial)
        Dim deg As Integer

        If UBound(A) = 0 Then
            Me.bideg_output.Text = "0,0"
        Else
            deg = topological_degree(A(1))
            Me.bideg_output.Text = deg & "," & UBound(A(1).gen)
        End If


    End Sub

    ''' <summary>
    ''' Every term must have at least one entry, a coefficient not divisible by p, and the same
    ''' entry count and degree as term 1. The first failure sets errormsg and returns False; the
    ''' zero polynomial passes and leaves errormsg untouched.
    ''' </summary>
    Private Function is_valid_polynomial(ByRef A() As monomial, ByRef errormsg As String) As Boolean
        Dim index As Integer

        Dim homol_deg As Integer
        Dim top_deg As Integer

        is_valid_polynomial = True

        If UBound(A) = 0 Then
            Exit Function
        End If

        top_deg = topological_degree(A(1))
        homol_deg = UBound(A(1).gen)

        For index = 1 To UBound(A)
            If UBound(A(index).gen) = 0 Then
                is_valid_polynomial = False
                errormsg = "Error: no elements may be of homological degree 0"
                Exit For
            End If

            ' Mod keeps the sign of a negative coefficient, but a multiple of p still gives 0, so
            ' this test needs no mod_p.
            If A(index).gen(0) Mod p = 0 Then
                is_valid_polynomial = False
                errormsg = "Error: some of the coefficients are 0 mod p"
                Exit For
            End If

            If UBound(A(index).gen) <> homol_deg Then
                is_valid_polynomial = False
                errormsg = "Error: not homogeneous in homological degree"
                Exit For
            End If

            If topological_degree(A(index)) <> top_deg Then
                is_valid_polynomial = False
                errormsg = "Error: not homogeneous in topological degree"
                Exit For
            End If
        Next index

    End Function

    ''' <summary>
    ''' Sums one contribution per entry: a positive k adds 2k(p-1)-1, and a non-positive -k adds
    ''' 2(p^k-1). Example with p=3: entries (2 -1) give 7 + 4 = 11, and an entry 0 adds 2(1-1) = 0.
    ''' </summary>
    Private Function topological_degree(ByRef A As monomial) As Integer
        Dim i As Integer
        Dim degree As Integer

        degree = 0

        For i = 1 To UBound(A.gen)
            If A.gen(i) > 0 Then
                degree = degree + A.gen(i) * 2 * (p - 1) - 1
            Else
                degree = degree + 2 * (p ^ (-A.gen(i)) - 1)
            End If
        Next i

        topological_degree = degree

    End Function

    ''' <summary>
    ''' On invalid input only a message box appears, and both output boxes keep their old text.
    ''' </summary>
    Private Sub cmd_diff_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_diff.Click
        Dim A() As monomial
        Dim dA() As monomial
        Call read_input(A)
        Dim errormsg As String

        If is_valid_polynomial(A, errormsg) Then
            Call display_bidegree(A)
            Call compute_differential(A, dA)
            Call simplify(dA)
            Call display_output(dA)
        Else
            MsgBox(errormsg)
        End If

    End Sub

   
    ''' <summary>
    ''' VB's Mod keeps the dividend's sign, so negatives are shifted into 0..p-1; with p=3, -1 Mod 3
    ''' = -1 becomes 2.
    ''' </summary>
    Private Function mod_p(ByRef n As Integer) As Integer
        Dim result As Integer

        result = n Mod p
        If result < 0 Then result = result + p

        mod_p = result
    End Function

    ''' <summary>
    ''' Returns base-p digits least significant first, so exp(k) multiplies p^k, and 0 yields the
    ''' single digit {0}. Example with p=3, n=7: power = 1, exp(1) = 2 leaves 1, then exp(0) = 1,
    ''' giving {1, 2}.
    ''' </summary>
    Private Function base_p_expansion(ByVal n As Integer) As Integer()
        Dim power As Integer
        Dim exp() As Integer
        Dim index As Integer


        If n = 0 Then
            ReDim exp(0)
            exp(0) = 0

            base_p_expansion = exp
            Exit Function
        End If

        power = Int(Math.Log(n) / Math.Log(p))
        ' The floating-point log ratio may fall just below a whole number when n is an exact power
        ' of p, which would drop the top digit; this restores the digit count.
        If n = p ^ (power + 1) Then power = power + 1

        ReDim exp(power)
        For index = power To 0 Step -1

            exp(index) = Int(n / (p ^ index))
            n = n - exp(index) * p ^ index
        Next index

        base_p_expansion = exp
    End Function

    ''' <summary>
    ''' Returns C(i+j, i). After each step binom is C(index, j), so each division is whole and
    ''' the values stay small. Example: binom(2,3) = 1*4/1*5/2 = 10.
    ''' </summary>
    Private Function binom(ByVal i As Integer, ByVal j As Integer) As Long
        Dim index As Integer
        Dim tmp As Integer
        binom = 1

        If i = 0 Or j = 0 Then Exit Function

        ' Swapping makes i the smaller argument, so the loop runs min(i, j) times.
        If i > j Then
            tmp = i
            i = j
            j = tmp
        End If

        For index = j + 1 To i + j
            binom = binom * index \ (index - j)

        Next index


    End Function

    ''' <summary>
    ''' Multiplies C(i_d+j_d, i_d) over matching base-p digits. Positions past the shorter expansion
    ''' would contribute C(d,0) = 1, so they are skipped. A pair with i_d+j_d >= p makes a multiple of p.
    ''' </summary>
    Private Function binom_mod_p(ByRef i As Integer, ByRef j As Integer) As Integer
        Dim istructure() As Integer
        Dim jstructure() As Integer
        Dim index As Integer
        Dim tmp As Integer

        ' Example with p=3: binom_mod_p(1, 3) uses digits {1} and {0, 1}, checks only digit 0 and
        ' gets C(1,0) = 1, matching C(4,1) = 4 ≡ 1. binom_mod_p(1, 2) has 1+2 >= 3 and gives 0,
        ' matching C(3,1) = 3.
        istructure = base_p_expansion(i)
        jstructure = base_p_expansion(j)

        binom_mod_p = 1

        If UBound(istructure) <= UBound(jstructure) Then
            tmp = UBound(istructure)
        Else
            tmp = UBound(jstructure)
        End If

        For index = 0 To tmp
            If istructure(index) + jstructure(index) >= p Then binom_mod_p = 0 : Exit Function
            ' Each factor is reduced before it is multiplied, so the running product stays below
            ' p².
            binom_mod_p = mod_p(binom_mod_p * (binom(istructure(index), jstructure(index)) Mod p))
            If binom_mod_p = 0 Then Exit Function
        Next index

    End Function

    ''' <summary>
    ''' Each entry of each monomial is replaced by a pair, giving monomials one entry longer.
    ''' add_monomial merges equal results and drops those that cancel, and entries equal to 0
    ''' contribute nothing.
    ''' </summary>
    Private Sub compute_differential(ByRef A() As monomial, ByRef dA() As monomial)
        Dim ind_poly As Integer
        Dim ind_gen As Integer
        Dim t As Integer
        Dim term As monomial
        Dim tmp As Integer
        Dim coeff As Integer
        ReDim dA(0)

        For ind_poly = 1 To UBound(A)
            ' coeff is negated after each positive entry, so a term built at a given position
            ' carries the sign -1 raised to the number of positive entries before it.
            coeff = A(ind_poly).gen(0)

            For ind_gen = 1 To UBound(A(ind_poly).gen)
                ' term is reused across t values; add_monomial copies its values into a new array
                ' rather than keeping term's.
                ReDim term.gen(UBound(A(ind_poly).gen) + 1)
                ' Entries before the chosen position keep their slots, and entries after it move
                ' up one slot to make room for the pair.
                For tmp = 1 To ind_gen - 1
                    term.gen(tmp) = A(ind_poly).gen(tmp)
                Next tmp

                For tmp = ind_gen + 1 To UBound(A(ind_poly).gen)
                    term.gen(tmp + 1) = A(ind_poly).gen(tmp)
                Next tmp


                If A(ind_poly).gen(ind_gen) > 0 Then
                    ' A positive entry k splits into pairs (k-t, t) for t from 1 to
                    ' floor(((p-1)k-1)/p), weighted by ±binom_mod_p(t, (p-1)k-pt-1). Example with
                    ' p=3, k=2: only t=1 runs, binom_mod_p(1,0) = 1, and the entry becomes (1 1)
                    ' with coefficient coeff.
                    For t = 1 To Int(((p - 1) * A(ind_poly).gen(ind_gen) - 1) / p)
                        tmp = binom_mod_p(t, ((p - 1) * A(ind_poly).gen(ind_gen) - p * t - 1))
                        If tmp <> 0 Then
                            term.gen(0) = mod_p(tmp * coeff * ((-1) ^ (t + 1)))
                            term.gen(ind_gen) = A(ind_poly).gen(ind_gen) - t
                            term.gen(ind_gen + 1) = t
                            Call add_monomial(dA, term)
                        End If
                    Next t
                    coeff = mod_p(-coeff)


                ElseIf A(ind_poly).gen(ind_gen) < 0 Then
                    ' A negative entry -k becomes the pair (-k+1, p^(k-1)) with the same
                    ' coefficient; for example, -2 with p=3 becomes (-1 3). It leaves the sign of
                    ' later positions unchanged.
                    term.gen(0) = coeff
                    term.gen(ind_gen) = A(ind_poly).gen(ind_gen) + 1
                    term.gen(ind_gen + 1) = p ^ (-A(ind_poly).gen(ind_gen) - 1)

                    Call add_monomial(dA, term)
                End If

            Next ind_gen

        Next ind_poly


    End Sub

    Private Sub cmd_simplify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd_simplify.Click
        Dim A() As monomial

        Call read_input(A)
        Dim errormsg As String

        If is_valid_polynomial(A, errormsg) Then
            Call display_bidegree(A)
            Call simplify(A)
            Call display_output(A)
        Else
            MsgBox(errormsg)
        End If

    End Sub

    ''' <summary>
    ''' Each "+"-separated piece fills A(index+1). Pieces without "(" or with empty parentheses get
    ''' only a coefficient slot, so is_valid_polynomial rejects them.
    ''' </summary>
    Private Sub read_input(ByRef A() As monomial)
        Dim input_array() As String
        Dim splt_one() As String
        Dim var_set() As String
        Dim str_len As Integer
        Dim index_gen As Integer
        Dim index_poly As Integer

        input_array = Split(Me.txt_input.Text, "+")
        ReDim A(UBound(input_array) + 1)

        For index_poly = 0 To UBound(input_array)

            splt_one = Split(input_array(index_poly), "(")

            If UBound(splt_one) > 0 Then
                str_len = Len(splt_one(1))

                ' Drops the last character, taken as the closing parenthesis. Val then reads each
                ' space-separated entry, turning unreadable text into 0, so a doubled space adds
                ' an entry 0.
                splt_one(1) = Strings.Left(splt_one(1), str_len - 1)

                var_set = Split(splt_one(1))

                If var_set(0) = "" Then
                    ReDim A(index_poly + 1).gen(0)

                Else
                    ReDim A(index_poly + 1).gen(UBound(var_set) + 1)

                    A(index_poly + 1).gen(0) = Val(splt_one(0))


                    For index_gen = 0 To UBound(var_set)

                        A(index_poly + 1).gen(index_gen + 1) = Val(var_set(index_gen))

                    Next index_gen
                End If

            Else
                ReDim A(index_poly + 1).gen(0)
                A(index_poly + 1).gen(0) = 0

            End If
        Next index_poly
    End Sub

    ''' <summary>
    ''' Uses the same "c(e1 e2)" form joined by "+", so output can be pasted back as input; the zero
    ''' polynomial prints "(null)".
    ''' </summary>
    Private Sub display_output(ByRef A() As monomial)
        Dim temp As String
        Dim ind_poly As Integer
        Dim ind_gen As Integer

        temp = ""
        If UBound(A) = 0 Then
            temp = "(null)"
        End If

        For ind_poly = 1 To UBound(A)
            temp = temp & A(ind_poly).gen(0) & "("
            For ind_gen = 1 To UBound(A(ind_poly).gen)
                If ind_gen > 1 Then temp = temp & " "
                temp = temp & A(ind_poly).gen(ind_gen)
            Next ind_gen
            temp = temp & ")"
            If ind_poly < UBound(A) Then temp = temp & "+"
        Next ind_poly

        Me.txt_output.Text = temp

    End Sub

    ''' <summary>
    ''' If a term with the same entries exists, B's coefficient is added mod p and the term is
    ''' removed if the sum is 0; otherwise a copy of B is appended. Example with p=3: adding 2(1 1)
    ''' to 1(1 1) gives 0, so the term disappears.
    ''' </summary>
    Private Sub add_monomial(ByRef A() As monomial, ByRef B As monomial)
        Dim ind As Integer
        Dim index As Integer
        Dim tmp As Integer

        tmp = UBound(A)

        For index = 1 To tmp
            If monomials_equal(A(index), B) Then
                A(index).gen(0) = mod_p(A(index).gen(0) + B.gen(0))

                If A(index).gen(0) = 0 Then
                    Call remove_monomial(A, index)
                End If

                ' Leaving right away matters after a removal, since tmp still holds the old upper
                ' bound.
                Exit Sub
            End If
        Next index

        ReDim Preserve A(tmp + 1)
        ReDim A(tmp + 1).gen(UBound(B.gen))
        For ind = 0 To UBound(B.gen)
            A(tmp + 1).gen(ind) = B.gen(ind)
        Next ind


    End Sub

    ''' <summary>
    ''' Ignores gen(0) and walks A's length, so both terms need the same entry count, which holds
    ''' within one polynomial.
    ''' </summary>
    Private Function monomials_equal(ByRef A As monomial, ByRef B As monomial) As Boolean
        Dim ind_gen As Integer

        monomials_equal = True
        For ind_gen = 1 To UBound(A.gen)
            If A.gen(ind_gen) <> B.gen(ind_gen) Then
                monomials_equal = False
                Exit For
            End If
        Next ind_gen
    End Function

    ''' <summary>
    ''' Decides at the first position where the smaller entry is positive: A wins if its entry is
    ''' larger there and loses if it is smaller. Positions where the smaller entry is 0 or negative
    ''' are passed over, so (-1 2) vs (-2 3) skips position 1 and returns False at position 2.
    ''' </summary>
    Private Function monomial_greater_than(ByRef A As monomial, ByRef B As monomial) As Boolean
        Dim ind_gen As Integer

        monomial_greater_than = False
        For ind_gen = 1 To UBound(A.gen)

            If A.gen(ind_gen) > B.gen(ind_gen) And B.gen(ind_gen) > 0 Then
                monomial_greater_than = True
                Exit For

            ElseIf A.gen(ind_gen) < B.gen(ind_gen) And A.gen(ind_gen) > 0 Then
                Exit For
            End If

        Next ind_gen

    End Function

    ''' <summary>
    ''' Copies each later term's values into the slot before it, then drops the last slot; this
    ''' relies on all terms having equal length.
    ''' </summary>
    Private Sub remove_monomial(ByRef A() As monomial, ByRef mon As Integer)
        Dim index As Integer
        Dim index_gen As Integer
        Dim tmp As Integer

        tmp = UBound(A)

        For index = mon + 1 To tmp
            For index_gen = 0 To UBound(A(index).gen)
                A(index - 1).gen(index_gen) = A(index).gen(index_gen)
            Next index_gen

        Next index

        ReDim Preserve A(tmp - 1)
    End Sub

    ''' <summary>
    ''' Examples with p=3: (1 2) passes since 3 &gt; 2, (1 3) fails, (-1 -2) passes, and (-2 -1) and
    ''' (1 0) fail.
    ''' </summary>
    Private Function admissible(ByRef A As Integer, ByRef B As Integer) As Boolean

        If (p * A > B And B > 0) Or (A <= 0 And B > 0) Or (A >= B And A <= 0) Then
            admissible = True
        Else
            admissible = False
        End If

    End Function

    ''' <summary>
    ''' Each rewrite replaces one term's first failing pair with compute_relation's pairs, scaled by
    ''' that term's coefficient. The scan then restarts from term 1, because removal and merging
    ''' shift indices. Once every pair passes, terms are reordered with monomial_greater_than.
    ''' </summary>
    Private Sub simplify(ByRef A() As monomial)
        Dim i As Integer
        Dim dim_a As Integer
        Dim mnk As Integer
        Dim mk As Integer
        Dim ind As Integer
        Dim index As Integer
        Dim tmp As Integer
        Dim tmp_a() As monomial
        Dim tmp_m As monomial

start:
        While UBound(A) <> 0
            dim_a = UBound(A(1).gen)
            ReDim tmp_m.gen(dim_a)

            'main index
            For i = 1 To UBound(A)

                For index = 2 To dim_a
                    If Not (admissible(A(i).gen(index - 1), A(i).gen(index))) Then

                        ' The surrounding entries and the coefficient are saved before
                        ' remove_monomial, which overwrites slot i with the next term.
                        For ind = 1 To index - 2
                            tmp_m.gen(ind) = A(i).gen(ind)
                        Next ind

                        For ind = index + 1 To dim_a
                            tmp_m.gen(ind) = A(i).gen(ind)
                        Next ind

                        mnk = A(i).gen(index - 1)
                        mk = A(i).gen(index)
                        tmp = A(i).gen(0)

                        Call remove_monomial(A, i)

                        ' An empty relation leaves the term deleted with nothing added.
                        Call compute_relation(mnk, mk, tmp_a)

                        'place all monomials from the relation into A
                        For ind = 1 To UBound(tmp_a)
                            tmp_m.gen(index - 1) = tmp_a(ind).gen(1)
                            tmp_m.gen(index) = tmp_a(ind).gen(2)
                            tmp_m.gen(0) = mod_p(tmp_a(ind).gen(0) * tmp)
                            Call add_monomial(A, tmp_m)
                        Next ind

                        'relation has been done
                        GoTo start
                    End If

                Next index


                ' Reaching the last term without a rewrite means every pair passes; an empty
                ' polynomial ends the loop through the While test instead.
                If i = UBound(A) Then
                    Exit While
                End If

            Next i


        End While

        'end of initial simplification
        'time to order A

        For i = 2 To UBound(A)
            ' When A(i) beats an earlier term, the swaps move it forward to slot index and shift
            ' the terms between them back by one; comparison then continues with whatever now sits
            ' in slot i.
            For index = 1 To i - 1
                If monomial_greater_than(A(i), A(index)) Then
                    'switch them
                    For tmp = i To index + 1 Step -1
                        tmp_m = A(tmp - 1)
                        A(tmp - 1) = A(tmp)
                        A(tmp) = tmp_m
                    Next tmp
                End If
            Next index


        Next i

    End Sub

    ''' <summary>
    ''' For positive i and m, tmp = m - p*i. Example with p=3: (1 4) gives tmp = 1, and index 0
    ''' yields binom_mod_p(0,1) = 1 and the pair (2 3) with coefficient 2. (1 3) gives tmp = 0, a
    ''' bound of Int(-1/3) = -1, and an empty C.
    ''' </summary>
    Private Sub compute_relation(ByRef i As Integer, ByRef m As Integer, ByRef C() As monomial)
        Dim result As Integer
        Dim temp As Integer
        Dim index As Integer
        Dim tmp As Integer

        If i > 0 And m > 0 Then
            ReDim C(0)
            tmp = m - (p * i)


            For index = 0 To Int(((p - 1) * tmp - 1) / p)

                result = binom_mod_p(index, ((p - 1) * tmp) - (p * index) - 1)

                If result <> 0 Then
                    temp = UBound(C)
                    ReDim Preserve C(temp + 1)
                    ReDim C(temp + 1).gen(2)
                    C(temp + 1).gen(0) = mod_p((-1) ^ (index + 1) * result)
                    C(temp + 1).gen(1) = tmp + i - index
                    C(temp + 1).gen(2) = p * i + index
                End If

            Next index


        ElseIf i > 0 And m < 0 Then
            ' Example with p=3: (1 -1) becomes (-1 1) + (0 2).
            ReDim C(2)
            ReDim C(1).gen(2)
            C(1).gen(0) = 1
            C(1).gen(1) = m
            C(1).gen(2) = i
            ReDim C(2).gen(2)
            C(2).gen(0) = 1
            C(2).gen(1) = m + 1
            C(2).gen(2) = i + p ^ (-m - 1)
        Else
            ' Other failing pairs, such as (2 0) or (-2 -1), are reversed with coefficient 1, and
            ' both reversed forms pass admissible.
            ReDim C(1)
            ReDim C(1).gen(2)
            C(1).gen(0) = 1
            C(1).gen(1) = m
            C(1).gen(2) = i

        End If

    End Sub

End Class
