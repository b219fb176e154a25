' Looks up one EMPRESA row by code and exposes its type and name through read-only properties. The
' connection used is CR_BDConexao, or the default connection from modAcessoDados when that is
' Nothing. CR_Retorno reports found, not found or failure.
Namespace CREmpMgr80

    ''' <summary>Reads a company (EMPRESA row of CR_CodEmpresa) for the eSocial screens: its type (empTipoEmpresa) and name (empRazaoSocial).</summary>
    Public Class CRGerenciadorEmpresas

        Public Property CR_BDClasse As Short
        Public Property CR_BDConexao As ADODB.Connection
        Public Property CR_TempPath As String = ""
        Public Property CR_CodEmpresa As String = ""
        ''' <summary>Set False by every caller: one company is read.</summary>
        Public Property CR_TotalSet As Boolean

        ''' <summary>
        ''' Holds croNaoEncontrado until CR_BuscaEmpresas first runs.
        ''' </summary>
        Public ReadOnly Property CR_Retorno As CRErros = CRErros.croNaoEncontrado
        Public ReadOnly Property CR_TipoEmpresa As String = ""
        Public ReadOnly Property CR_RazaoSocial As String = ""

        Public Sub CR_BuscaEmpresas()
            ' Clearing the outputs first means an empty or failed lookup shows "" rather than the
            ' previous company.
            _CR_TipoEmpresa = ""
            _CR_RazaoSocial = ""
            Try
                ' The two-argument If returns CR_BDConexao unless it is Nothing.
                Dim oCnx As ADODB.Connection = If(CR_BDConexao, CRLibFAD80.modAcessoDados.Conexao())
                ' The code is bound to the "?" parameter. Prefixing "" turns a Nothing code into
                ' an empty string.
                Dim oRs As ADODB.Recordset = CRLibFAD80.modAcessoDados.Consulta(oCnx, "SELECT empTipoEmpresa, empRazaoSocial FROM EMPRESA WHERE empCodEmpresa = ?", "" & CR_CodEmpresa)
                ' This is reached only after the query succeeds, so an exception in Consulta goes
                ' straight to croErro.
                _CR_Retorno = CRErros.croNaoEncontrado
                ' If several rows match, the values of the last row are kept.
                Do While Not oRs.EOF
                    _CR_TipoEmpresa = "" & oRs.Fields("empTipoEmpresa").Value
                    _CR_RazaoSocial = "" & oRs.Fields("empRazaoSocial").Value
                    _CR_Retorno = CRErros.croOK
                    oRs.MoveNext()
                Loop
                oRs.Close()
            Catch ex As Exception
                ' Any exception, including a missing connection, is reported as croErro, with the
                ' text outputs left at "".
                _CR_Retorno = CRErros.croErro
            End Try
        End Sub

    End Class

End Namespace
