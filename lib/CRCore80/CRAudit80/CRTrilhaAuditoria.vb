Namespace CRAudit80

    ''' <summary>
    ''' Audit trail: each CR_Registra writes one SIS_TRILHA_AUDITORIA row (DataHora, CodUsuario,
    ''' CodEmpresa, NroModulo, NroEstacao, Estacao, Descricao) for the logged-in user, the
    ''' company chosen, the module and the station.
    ''' </summary>
    Public Class CRTrilhaAuditoria

        Private mUserID As String = ""

        Public Property CR_aCodEmpresa As String = ""

        Public Property CR_aUserID As String
            Get
                If mUserID <> "" Then Return mUserID
                Return CRSql80.modSisAppManager.CR_UserID
            End Get
            Set(ByVal value As String)
                mUserID = "" & value
            End Set
        End Property

        ''' <summary>Writes pTexto (up to 255 characters) to the trail; a trail that cannot be written does not stop the program.</summary>
        Public Sub CR_Registra(ByVal pTexto As String)
            Try
                CRLibFAD80.modAcessoDados.Executa(CRLibFAD80.modAcessoDados.Conexao(),
                        "INSERT INTO SIS_TRILHA_AUDITORIA (DataHora, CodUsuario, CodEmpresa, NroModulo, NroEstacao, Estacao, Descricao) VALUES (?, ?, ?, ?, ?, ?, ?)",
                        Now, UCase(CR_aUserID), "" & CR_aCodEmpresa, CInt(CRSql80.modSisAppManager.CR_NroModulo),
                        CInt(CRSql80.modSisAppManager.CR_NroEstacao), "" & CRSql80.modSisAppManager.CR_NomeEstacao, Left("" & pTexto, 255))
            Catch ex As Exception
                Debug.WriteLine("CR_Registra: " & ex.Message)
            End Try
        End Sub

    End Class

End Namespace
