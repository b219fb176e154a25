Option Strict Off
Option Explicit On

Partial Friend Class f77ESOS2205AltCadVinc

    ' The queries of f77ESOS2205AltCadVinc.GetDataAltHistCargoSalarioGratif.vb name the session's
    ' connection and database kind bare, as members of HSIS (an Imports CR77LibLogin.HSIS could not
    ' bring a variable's members).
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
