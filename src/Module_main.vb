Module Module_main
    ''' <summary>
    ''' Starts the window for the prime given as the first command-line argument, 2 when there is
    ''' none.
    ''' </summary>
    Public Sub Main(ByVal args() As String)
        Dim p As Integer = 2
        Dim form_p As Form_perlambda

        If UBound(args) >= 0 Then p = Val(args(0))

        If p = 2 Then
            System.Windows.Forms.Application.Run(New Form_lambda())
        Else
            form_p = New Form_perlambda()
            form_p.p = p
            form_p.Text = "LambaCalc p=" & p
            System.Windows.Forms.Application.Run(form_p)
        End If
    End Sub
End Module
