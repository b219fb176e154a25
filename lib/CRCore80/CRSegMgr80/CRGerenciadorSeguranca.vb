Namespace CRSegMgr80

    ''' <summary>
    ''' Security of the logged-in user (CRSql80.modSisAppManager): privilege strings, and the
    ''' company/branch/lotação restriction of its profiles (SIS_PERFIL_EMPRESA, SIS_PERFIL_FILIAL,
    ''' SIS_PERFIL_LOTACAO).
    ''' </summary>
    Public Class CRGerenciadorSeguranca

        Private Shared ReadOnly mNomes As String() = {"", "Leitura/Execução", "Gravação", "Exclusão", "Impressão/Especial"}

        ''' <summary>Restriction type of the last CR_TipoRestricao: 0 none, 1 company, 2 company + branch, 3 company + branch + lotação.</summary>
        Public ReadOnly Property CR_Restricao As Short

        ''' <summary>True when character pOper (1 to 4) of the privilege string is "1".</summary>
        Public Function CR_ValidaPrivilegioUsuario(ByVal pUsrPriv As String, ByVal pOper As crEnumPrivilegios) As Boolean
            Dim i As Integer = CInt(pOper)
            pUsrPriv = "" & pUsrPriv
            Return i >= 1 AndAlso i <= pUsrPriv.Length AndAlso pUsrPriv(i - 1) = "1"c
        End Function

        Public Function CR_NomePrivilegio(ByVal pOper As crEnumPrivilegios) As String
            Dim i As Integer = CInt(pOper)
            If i >= 1 AndAlso i < mNomes.Length Then Return "Privilégio: " & mNomes(i)
            Return "Privilégio " & i
        End Function

        ''' <summary>Restriction type of the user for company pCodEmp (0 for supervisors), kept in CR_Restricao.</summary>
        Public Function CR_TipoRestricao(ByVal pCodEmp As String) As Short
            Dim iTipo As Short = 0
            If CRSql80.modSisAppManager.CR_UserNivel <> crEnumUsrNivel.Supervisor Then
                Dim oCnx As ADODB.Connection = CRLibFAD80.modAcessoDados.Conexao()
                Dim sUser As String = CRSql80.modSisAppManager.CR_UserID
                Dim vTabelas As String() = {"SIS_PERFIL_LOTACAO", "SIS_PERFIL_FILIAL", "SIS_PERFIL_EMPRESA"}
                For i As Integer = 0 To 2
                    Dim v As Object = CRLibFAD80.modAcessoDados.Valor(oCnx, "SELECT COUNT(*) FROM " & vTabelas(i) & " R, SIS_USUARIO_PERFIL UP WHERE UP.CodUsuario = ? AND UP.CodPerfil = R.CodPerfil AND R.CodEmpresa = ?", sUser, "" & pCodEmp)
                    If Val("" & v) > 0 Then
                        iTipo = CShort(3 - i)
                        Exit For
                    End If
                Next
            End If
            _CR_Restricao = iTipo
            Return iTipo
        End Function

        ''' <summary>
        ''' Companies the user may reach, comma separated ("01,02"): crTRGeral every company that
        ''' is not reserved when the user has no restriction; otherwise, and for crTRestEmpresa,
        ''' the companies of the user's profiles.
        ''' </summary>
        Public Function CR_GetStrRestricao(ByVal pCodEmp As String, ByVal pNroFilial As Short, ByVal pTipo As crEnumTipoRestricao) As String
            Dim oCnx As ADODB.Connection = CRLibFAD80.modAcessoDados.Conexao()
            Dim oRs As ADODB.Recordset
            If pTipo = crEnumTipoRestricao.crTRGeral AndAlso CR_Restricao = 0 Then
                oRs = CRLibFAD80.modAcessoDados.Consulta(oCnx, "SELECT empCodEmpresa FROM EMPRESA WHERE empReserva IS NULL OR empReserva <> '1' ORDER BY empCodEmpresa")
            Else
                oRs = CRLibFAD80.modAcessoDados.Consulta(oCnx, "SELECT DISTINCT PE.CodEmpresa FROM SIS_PERFIL_EMPRESA PE, SIS_USUARIO_PERFIL UP WHERE UP.CodUsuario = ? AND UP.CodPerfil = PE.CodPerfil ORDER BY PE.CodEmpresa", CRSql80.modSisAppManager.CR_UserID)
            End If
            Dim vLista As New List(Of String)
            Do While Not oRs.EOF
                vLista.Add(Trim("" & oRs.Fields(0).Value))
                oRs.MoveNext()
            Loop
            oRs.Close()
            Return String.Join(",", vLista)
        End Function

    End Class

End Namespace
