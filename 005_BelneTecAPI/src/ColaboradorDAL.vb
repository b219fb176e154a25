' Loads the employees to be sent to a remote service, and records for each person the remote id
' and the time of the last send. BuscaTodos builds one SQL query with optional company and person
' filters. It runs the query on the shared ADODB connection and maps each row to a
' ColaboradorModel, carrying over any id and send time already recorded. After a send, InluiDepara
' asks JaExisteRegistro whether the person already has a link row, then issues either an UPDATE or
' an INSERT. Each method opens its own recordset and closes it in Finally.
Imports System.Collections.Generic
Imports Newtonsoft.Json.JsonConvert
Imports ADODB
Imports System.Text
Imports System.Linq

''' <summary>
''' Reads employees for sending, and keeps DORMEFEN_DEPARA_COLABORADOR, which links each
''' CodPessoa to its remote id and last send time.
''' </summary>
Public Class ColaboradorDAL
    ''' <summary>
    ''' Connection supplied by the caller; every query in the class runs on it, and the class itself
    ''' never opens or closes it.
    ''' </summary>
    Private ReadOnly _DBConexao As ADODB.Connection
    Private ReadOnly _TipoBanco As Short

    Public Sub New(ByVal DBConexao As ADODB.Connection, TipoBanco As Short)
        _DBConexao = DBConexao
        _TipoBanco = TipoBanco
    End Sub

    ''' <summary>
    ''' Returns employees that are not in situation 3 and are not candidates, ordered by full name.
    ''' An empty codEmpresa means all companies, and a null or empty listaCodPessoa means all
    ''' people. The list comes back empty when no row matches.
    ''' </summary>
    Public Function BuscaTodos(Optional codEmpresa As String = "", Optional listaCodPessoa As List(Of Integer) = Nothing) As List(Of ColaboradorModel)
        Dim _Dados As ADODB.Recordset = Nothing
        Dim lista As New List(Of ColaboradorModel)
        ' Single quotes are doubled before the code goes into the literal, so O'X becomes 'O''X'.
        ' An empty code leaves placeholder {2} blank.
        Dim strFiltroEmpresa As String = IIf(String.IsNullOrEmpty(codEmpresa), String.Empty, String.Format("AND mteCodEmpresa = '{0}'", Replace(codEmpresa, "'", "''")))

        Dim filtroPessoas As String = ""
        If listaCodPessoa IsNot Nothing AndAlso listaCodPessoa.Count > 0 Then
            ' The integers are joined unquoted, so {12, 40} gives AND mteCodPessoa IN (12,40).
            filtroPessoas = String.Format("AND mteCodPessoa IN ({0})", String.Join(",", listaCodPessoa))
        End If

        Try
            Dim sql As New StringBuilder
            ' In this query, {0} is the sequence number looked up in PARAMETRO_EMPRESA, {1} is the
            ' required pffESTpRegimeTrab value, and {2} and {3} are the optional filters. The
            ' INNER JOINs drop anyone without rows in the person, company, branch, type or cargo
            ' tables. The LEFT JOINs keep people who have no link row, no paying-branch parameter
            ' or no address, nationality or civil-state lookup, and leave those columns null. The
            ' paying branch is the FILIAL of the same company whose number equals the parameter's
            ' content.
            sql.AppendFormat("SELECT
                        mteCodPessoa,
                        mteCodEmpresa,  
                        empRazaoSocial,
                        mteNroFilial,
						FILIAL.filNroFilial,
						FILIAL.filNomeFilial,
						FILIALPAGADOR.filCGCCompleto AS 'filPagadorCGCCompleto',
                        mteNroMatrExterno,
                        mteNomeExtenso,
                        pesTipoPessoa,
                        tppDenominacao,
                        mteUltSituacao,
                        pfiCPFNumeroDigito,
                        pfiDataNascim,
                        pfiSexo,
                        pfiEstadoCivil,
                        ESTCIVIL.cadCodRais AS 'codEstadoCivilRAIS',
                        pfiNacionalidade,
                        NACIONAL.cadDenominacao AS 'nacionalidade',
                        pfiNomeMae,
                        pfiDINumero,
                        pfiDIOrgaoEmissor,
                        pfiDIDtEmissao,
                        pfiDIEstado,
                        pesEndCEP,
                        TPLOGRAD.cadDenominacao AS 'logradouro',
                        pesEndRua,
                        pesEndNumero,
                        pesEndComplem,
                        pesEndBairro,
                        pfiESNascCodMunicipio,
                        pfuDtInicioContrato,
                        pffCodCargo,
                        CES_CARGO.Denominacao AS 'cargo',
                        pesEmail,
                        pffValorSalario,
                        dcIdPessoa,
                        dcUltimoEnvio
                    FROM MATRICULA_EXTERNA
                        INNER JOIN EMPRESA ON mteCodEmpresa = empCodEmpresa
                        INNER JOIN FILIAL ON mteCodEmpresa = filCodEmpresa AND mteNroFilial = filNroFilial
                        INNER JOIN PESSOA_PESS ON mteCodPessoa = pesCodPessoa
                        INNER JOIN PESSOA_FISICA ON mteCodPessoa = pfiCodPessoa
                        INNER JOIN PESSOA_FUNC ON mteCodPessoa = pfuCodPessoa
                        INNER JOIN PESSOA_FIS_FUNC ON mteCodPessoa = pffCodPessoa
                        LEFT JOIN DORMEFEN_DEPARA_COLABORADOR ON mteCodPessoa = dcCodPessoa
                        INNER JOIN TIPO_PESSOA ON pesTipoPessoa = tppCodTipoPessoa
                        INNER JOIN EMPRESA_DESCRITOR ON dcrCodEmpresa = mteCodEmpresa
                        INNER JOIN CES_CARGO ON CES_CARGO.CodEmpresa = dcrCodEmpCargo AND CES_CARGO.CodCargo = pffCodCargo
                        LEFT JOIN TPLOGRAD ON pesESEndTpLogradouro = TPLOGRAD.cadCodDetAssunto
                        LEFT JOIN NACIONAL ON pfiNacionalidade = NACIONAL.cadCodDetAssunto
                        LEFT JOIN ESTCIVIL ON pfiEstadoCivil = ESTCIVIL.cadCodDetAssunto
				        LEFT JOIN PARAMETRO_EMPRESA ON parEmpCodEmpresa = mteCodEmpresa AND parEmpNroSequencial = {0}
				        LEFT JOIN FILIAL AS FILIALPAGADOR ON mteCodEmpresa = FILIALPAGADOR.filCodEmpresa AND FILIALPAGADOR.filNroFilial = parEmpConteudoParam
                    WHERE mteUltSituacao <> '3'
                          AND mteCandidato = 0
                          AND pffESTpRegimeTrab = {1}
                          {2}
                          {3}
                     ORDER BY mteNomeExtenso", 87, 1, strFiltroEmpresa, filtroPessoas)

            _Dados = _DBConexao.Execute(sql.ToString())

            ' Walks the result forward once, and each row becomes one model in query order.
            While Not _Dados.EOF()
                Dim colaborador As New ColaboradorModel
                ' These two come from the LEFT JOINed link table, so for a person never sent they
                ' hold whatever GetDBValue yields for a null column.
                colaborador.IdDormeFen = Helpers.GetDBValue(_Dados.Fields("dcIdPessoa"))
                colaborador.UltimoEnvio = Helpers.GetDBValue(_Dados.Fields("dcUltimoEnvio"))

                colaborador.CodPessoa = CLng(Helpers.GetDBValue(_Dados.Fields("mteCodPessoa")))
                colaborador.CodEmpresa = Helpers.GetDBValue(_Dados.Fields("mteCodEmpresa"))
                colaborador.NomeEmpresa = Helpers.GetDBValue(_Dados.Fields("empRazaoSocial"))
                colaborador.CodFilial = Helpers.GetDBValue(_Dados.Fields("mteNroFilial"))
                colaborador.NomeFilial = Helpers.GetDBValue(_Dados.Fields("filNomeFilial"))
                colaborador.CNPJFilialPagadora = Helpers.GetDBValue(_Dados.Fields("filPagadorCGCCompleto"))
                colaborador.NroMatricula = Helpers.GetDBValue(_Dados.Fields("mteNroMatrExterno"))
                colaborador.Nome = Helpers.GetDBValue(_Dados.Fields("mteNomeExtenso"))
                colaborador.CodTipoPessoa = Helpers.GetDBValue(_Dados.Fields("pesTipoPessoa"))
                colaborador.NomeTipoPessoa = Helpers.GetDBValue(_Dados.Fields("tppDenominacao"))
                colaborador.CodSituacao = Helpers.GetDBValue(_Dados.Fields("mteUltSituacao"))
                colaborador.CPF = Helpers.GetDBValue(_Dados.Fields("pfiCPFNumeroDigito"))
                colaborador.DataNascimento = Helpers.GetDBValue(_Dados.Fields("pfiDataNascim"))
                colaborador.CodSexo = Helpers.GetDBValue(_Dados.Fields("pfiSexo"))
                colaborador.CodEstadoCivil = Helpers.GetDBValue(_Dados.Fields("pfiEstadoCivil"))
                colaborador.CodEstadoCivilRAIS = Helpers.GetDBValue(_Dados.Fields("codEstadoCivilRAIS"))
                colaborador.CodNacionalidade = Helpers.GetDBValue(_Dados.Fields("pfiNacionalidade"))
                colaborador.Nacionalidade = Helpers.GetDBValue(_Dados.Fields("nacionalidade"))
                colaborador.NomeMae = Helpers.GetDBValue(_Dados.Fields("pfiNomeMae"))
                colaborador.RG = Helpers.GetDBValue(_Dados.Fields("pfiDINumero"))
                colaborador.RGOrgaoEmissor = Helpers.GetDBValue(_Dados.Fields("pfiDIOrgaoEmissor"))
                colaborador.RGDataEmissao = Helpers.GetDBValue(_Dados.Fields("pfiDIDtEmissao"))
                colaborador.RGEstado = Helpers.GetDBValue(_Dados.Fields("pfiDIEstado"))
                colaborador.EndCEP = Helpers.GetDBValue(_Dados.Fields("pesEndCEP"))
                ' Joins the street type and the street name with a space, so type "Rua" and street
                ' "Sete" give "Rua Sete".
                colaborador.EndRua = String.Concat(Helpers.GetDBValue(_Dados.Fields("logradouro")), " ", Helpers.GetDBValue(_Dados.Fields("pesEndRua")))
                colaborador.EndNumero = Helpers.GetDBValue(_Dados.Fields("pesEndNumero"))
                colaborador.EndComplemento = Helpers.GetDBValue(_Dados.Fields("pesEndComplem"))
                colaborador.EndBairro = Helpers.GetDBValue(_Dados.Fields("pesEndBairro"))
                colaborador.EndCodMunicipioIBGE = Helpers.GetDBValue(_Dados.Fields("pfiESNascCodMunicipio"))
                colaborador.DataAdmissao = Helpers.GetDBValue(_Dados.Fields("pfuDtInicioContrato"))
                colaborador.CodCargo = Helpers.GetDBValue(_Dados.Fields("pffCodCargo"))
                colaborador.Cargo = Helpers.GetDBValue(_Dados.Fields("cargo"))
                colaborador.Email = Helpers.GetDBValue(_Dados.Fields("pesEmail"))
                ' Rounds the salary to two decimals by formatting it and parsing the text back, so
                ' 1234.567 gives "1,234.57" and then 1234.57. Both the formatting and the parsing
                ' use the current culture.
                colaborador.Salario = CDec(String.Format("{0:#,##0.00}", Helpers.GetDBValue(_Dados.Fields("pffValorSalario"))))
                lista.Add(colaborador)
                _Dados.MoveNext()
            End While

            Return lista

        Catch ex As Exception
            ' Callers receive a new plain Exception that holds only the original message.
            Throw New Exception(ex.Message)
        Finally
            ' Runs after Return as well as after an error, so the recordset is closed on every
            ' path.
            If _Dados IsNot Nothing AndAlso _Dados.State = ObjectStateEnum.adStateOpen Then
                _Dados.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' This is an upsert keyed on CodPessoa. An existing row only gets its send time refreshed.
    ''' IdDormeFen is written only when the row is first inserted, so a later change of remote id
    ''' is not stored.
    ''' </summary>
    Public Sub InluiDepara(Colaborador As ColaboradorModel)
        Dim _Dados As ADODB.Recordset = Nothing

        Try
            Dim sql As String

            ' Chooses between refreshing the send time and creating the link row; the check and
            ' the write run as separate statements.
            If JaExisteRegistro(Colaborador.CodPessoa) Then
                ' The current time comes from Helpers.GetDiaHoraAtualPtBr and is written as a
                ' quoted text literal.
                sql = String.Format("UPDATE DORMEFEN_DEPARA_COLABORADOR SET
                            dcUltimoEnvio = '{0}'
                        WHERE dcCodPessoa = {1}",
                    Helpers.GetDiaHoraAtualPtBr(),
                    Colaborador.CodPessoa)
            Else
                ' IdDormeFen has its quotes doubled, while CodPessoa is numeric and goes in
                ' unquoted.
                sql = String.Format("INSERT INTO DORMEFEN_DEPARA_COLABORADOR (dcCodPessoa, dcIdPessoa, dcUltimoEnvio)
	                    VALUES ({0}, '{1}', '{2}')",
                    Colaborador.CodPessoa,
                    Replace(Colaborador.IdDormeFen, "'", "''"),
                    Helpers.GetDiaHoraAtualPtBr())
            End If

            _Dados = _DBConexao.Execute(sql)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            ' Action statements usually return a closed recordset, so the state check avoids
            ' closing one that is not open.
            If _Dados IsNot Nothing AndAlso _Dados.State = ObjectStateEnum.adStateOpen Then
                _Dados.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' True when at least one link row exists for the person. COUNT(*) always returns exactly one
    ''' row, so Total is read without checking EOF.
    ''' </summary>
    Private Function JaExisteRegistro(CodPessoa As Long) As Boolean
        Dim _Dados As ADODB.Recordset = Nothing

        Try
            Dim sql As String = String.Format("SELECT
                            COUNT(*) AS Total
                        FROM DORMEFEN_DEPARA_COLABORADOR 
	                      WHERE dcCodPessoa = {0}", CodPessoa)
            _Dados = _DBConexao.Execute(sql)

            Return Helpers.GetDBValue(_Dados.Fields("Total")) > 0

        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            If _Dados IsNot Nothing AndAlso _Dados.State = ObjectStateEnum.adStateOpen Then
                _Dados.Close()
            End If
        End Try
    End Function
End Class
