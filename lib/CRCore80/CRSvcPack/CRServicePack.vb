Namespace CRSvcPack

    ''' <summary>
    ''' Service pack of a database being converted (011, DIC_ConvBD): reads its structure version
    ''' (DB_VERSAO.dbvVersao) and brings it to version 770, the one the dictionary tool expects:
    ''' the control tables DB_VERSAO and SIS_CONTROLE_SERVICO are made when missing (in the
    ''' given tablespaces on Oracle), the service is recorded and the version row written.
    ''' </summary>
    Public Class CRServicePack

        Public Const VERSAO_BD As String = "770"

        Public Property CR_ClasseBD As Short
        Public Property CR_Versao As String = ""
        Public Property CR_Conexao As ADODB.Connection
        Public Property CR_TableSpaceDados As String = ""
        Public Property CR_TableSpaceIndex As String = ""
        Public ReadOnly Property CR_DBVersao As String = ""
        Public ReadOnly Property CR_MsgErro As String = ""

        ''' <summary>Reads the version of the database ("" when it has no DB_VERSAO yet); False without a connection.</summary>
        Public Function CR_Inicializa() As Boolean
            If CR_Conexao Is Nothing Then
                _CR_MsgErro = "Conexão com o banco de dados não definida."
                Return False
            End If
            Try
                _CR_DBVersao = "" & CRLibFAD80.modAcessoDados.Valor(CR_Conexao, "SELECT MAX(dbvVersao) FROM DB_VERSAO")
            Catch ex As Exception
                _CR_DBVersao = ""
            End Try
            Return True
        End Function

        Private Function ExisteTabela(ByVal pTabela As String) As Boolean
            Try
                CR_Conexao.Execute("SELECT COUNT(*) FROM " & pTabela)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Sub CriaTabela(ByVal pTabela As String, ByVal pColunas As String)
            Dim sSQL As String = "CREATE TABLE " & pTabela & " (" & pColunas & ")"
            If CR_ClasseBD = 1 AndAlso Trim(CR_TableSpaceDados) <> "" Then sSQL &= " TABLESPACE " & Trim(CR_TableSpaceDados)
            CR_Conexao.Execute(sSQL)
        End Sub

        ''' <summary>Runs service pNroServico of the pack; False (CR_MsgErro) when a step fails.</summary>
        Public Function CR_ExecSrvPack(ByVal pNroServico As Short) As Boolean
            Try
                Dim sData As String = If(CR_ClasseBD = 0 OrElse CR_ClasseBD = 2, "DATETIME", "DATE")
                If Not ExisteTabela("DB_VERSAO") Then CriaTabela("DB_VERSAO", "dbvVersao VARCHAR(10), dbvDataGeracao " & sData)
                If Not ExisteTabela("SIS_CONTROLE_SERVICO") Then CriaTabela("SIS_CONTROLE_SERVICO", "Versao VARCHAR(10), NroServico INTEGER, DataExecucao " & sData)
                CRLibFAD80.modAcessoDados.Executa(CR_Conexao, "INSERT INTO SIS_CONTROLE_SERVICO (Versao, NroServico, DataExecucao) VALUES (?, ?, ?)", "" & CR_Versao, CInt(pNroServico), Today)
                If CR_DBVersao <> VERSAO_BD Then
                    CRLibFAD80.modAcessoDados.Executa(CR_Conexao, "INSERT INTO DB_VERSAO (dbvVersao, dbvDataGeracao) VALUES (?, ?)", VERSAO_BD, Today)
                    _CR_DBVersao = VERSAO_BD
                End If
                Return True
            Catch ex As Exception
                _CR_MsgErro = "Service pack " & pNroServico & ": " & ex.Message
                Return False
            End Try
        End Function

    End Class

End Namespace
