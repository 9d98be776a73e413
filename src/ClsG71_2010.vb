Public Class ClsG71_2010
    Public U1, W1, U2, W2, R1, D0, L0 As Single
    Public G71Au As Boolean
    Public runType As String
    Public Structure G71Data
        Public Gcd As String
        Public Dn, Ln, Rn As Single
    End Structure
    Public G71Data_1() As G71Data
    Public Sub main()
    End Sub
End Class
