Option Strict Off
Option Explicit On

Partial Class f77ESOS2100CadInicialVinc

    ' The queries of f77ESOS2100CadInicialVinc.CarregaTelaId.vb name the session's connection and
    ' database kind bare, as members of HSIS (that file's Imports CR77LibLogin.HSIS cannot bring a
    ' variable's members).
    Private ReadOnly Property BDConexao() As ADODB.Connection
        Get
            Return HSIS.BDConexao
        End Get
    End Property

    Private ReadOnly Property BDClasse() As Short
        Get
            Return HSIS.BDClasse
        End Get
    End Property

End Class
