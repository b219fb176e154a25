Imports ADODB
Imports BelneTec.API.Models.DTO
Imports BelneTec.API.Models.ENUM
Imports BelneTec.Parametros.Models
Public Class ServicosDormeFen
    Implements IDisposable

    Private ReadOnly _servico As ServicosRest
    Private ReadOnly _colaboradorDAL As ColaboradorDAL
    Private ReadOnly _InformePagamentoDAL As InformePagamentoDAL

    Public Sub New(DBConexao As Connection, TipoBanco As Short, Subscription_Key As String)
        Dim Ambiente As String = "linx-prd"
        ' usa homologação se estiver rodando no depurador
        If System.Diagnostics.Debugger.IsAttached Then
            Ambiente = "linx-hmg"
        End If
        ' valida DBConexao
        If DBConexao Is Nothing Then Throw New Exception("DBConexao. É obrigatório.")
        ' valida Subscription_Key
        If String.IsNullOrEmpty(Subscription_Key) Then Throw New Exception("Chave de assinatura [Subscription_Key] de acesso à API. É Obrigatório")

        ' inicia serviços rest
        _servico = New ServicosRest(Ambiente, Subscription_Key)
        ' inicia de colaborador
        _colaboradorDAL = New ColaboradorDAL(DBConexao, TipoBanco)
        ' inicia de informe de pagamento 
        _InformePagamentoDAL = New InformePagamentoDAL(DBConexao, TipoBanco)
    End Sub

    ''' <summary>
    ''' Only the REST service is released. The connection passed in stays owned by the caller.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _servico.Dispose()
    End Sub

    Public Async Function ColaboradorEnviar(colaborador As ColaboradorModel, QtdColaboradoresSelecionadasParaEnvio As Integer, progresss As IProgress(Of Integer)) As Task(Of SucessoModel)
        Dim Retorno As New SucessoModel
        Try
            ' Each call reports this item's share, not a running total, e.g. 3 selected gives 33
            ' and 8 gives 12 because CInt rounds half to even. Zero selected overflows CInt and a
            ' null progress throws; both end up as a failure result.
            progresss.Report(CInt(100 / QtdColaboradoresSelecionadasParaEnvio))
            Dim retornoRest As RetornoAPIDTO(Of DormeFenResponseDTO)
            ' An empty IdDormeFen means the employee has never been sent, so it is created.
            ' Otherwise it is updated by its corporate email.
            If String.IsNullOrEmpty(colaborador.IdDormeFen) Then
                retornoRest = Await ColaboradorPost(colaborador)
            Else
                retornoRest = Await ColaboradorPatch(colaborador.Email, colaborador)
            End If
            ' seta retorno com sem erro
            If retornoRest.Sucesso Then
                ' A successful call may carry no body. The id is then left as it was, and it is
                ' set before the mapping below is saved so that the mapping holds it.
                If retornoRest.Retorno IsNot Nothing Then
                    colaborador.IdDormeFen = retornoRest.Retorno.Dados.Id
                End If
                ' inclui colaborador de parâmetro
                _colaboradorDAL.InluiDepara(colaborador)
                ' seta sucesso
                Retorno.Sucesso = True
                Retorno.Mensagem = String.Empty
            Else ' seta erro detalhado
                Retorno.Sucesso = False
                Retorno.Mensagem = Helpers.FormataMensagemRetornoAPI(retornoRest.ListaErros)
            End If
        Catch ex As Exception
            ' seta ex.message
            Retorno.Sucesso = False
            ' Exceptions never reach the caller. They become a failed result carrying the
            ' exception message.
            Retorno.Mensagem = ex.Message
        End Try
        ' retorna Sucesso
        Return Retorno
    End Function
    Private Async Function ColaboradorPost(Colaborador As ColaboradorModel) As Task(Of RetornoAPIDTO(Of DormeFenResponseDTO))
        ' seta retorno do servidor 
        Dim ColaboradorDTO = ModelParaDTO.ConversorColaborador(Colaborador)
        ' retorna retorno do servidor 
        Return Await _servico.Post(Of DormeFenResponseDTO)("colaborador", ColaboradorDTO)
    End Function
    Private Async Function ColaboradorPatch(EmaiCorporativo As String, Colaborador As ColaboradorModel) As Task(Of RetornoAPIDTO(Of DormeFenResponseDTO))
        ' seta retorno do servidor 
        Dim ColaboradorDTO = ModelParaDTO.ConversorColaborador(Colaborador)
        ' retorna retorno do servidor 
        Return Await _servico.Patch(Of DormeFenResponseDTO)($"colaborador/{EmaiCorporativo}", ColaboradorDTO)
    End Function
    Public Async Function ColaboradorDemitir(EmaiCorporativo As String) As Task(Of SucessoModel)
        Dim Retorno As New SucessoModel
        Try
            ' seta retorno do servidor 
            Dim retornoRest = Await _servico.Put(Of DormeFenResponseDTO)($"colaborador/{EmaiCorporativo}/desligar", Nothing)
            ' seta retorno com sem erro
            If retornoRest.Sucesso Then
                ' seta sucesso
                Retorno.Sucesso = True
                Retorno.Mensagem = String.Empty
            Else ' seta erro
                Retorno.Sucesso = False
                Retorno.Mensagem = Helpers.FormataMensagemRetornoAPI(retornoRest.ListaErros)
            End If
        Catch ex As Exception
            ' seta erro
            Retorno.Sucesso = False
            Retorno.Mensagem = ex.Message
        End Try
        ' retorna sucesso
        Return Retorno
    End Function

    Public Async Function InformePagamentoConsulta(CNPJ As String) As Task(Of SucessoModel)
        Dim Retorno As New SucessoModel
        Try
            ' seta retorno do servidor 
            Dim retornoRest = Await _servico.Get(Of InformePagamentoDataDTO)("informe-pagamento", $"Cnpj={CNPJ}")
            ' seta retorno com sem erro
            If retornoRest.Sucesso Then
                ' salva informe de Pagamento
                For Each InformeDTO In retornoRest.Retorno.Informe
                    ' Reports are saved one at a time, so an exception here keeps the ones already
                    ' saved and drops the rest.
                    _InformePagamentoDAL.Salvar(InformeDTO)
                Next
                ' sucesso só depois de salvar todos
                Retorno.Sucesso = True
            Else ' seta erro
                Retorno.Mensagem = Helpers.FormataMensagemRetornoAPI(retornoRest.ListaErros)
            End If
        Catch ex As Exception
            ' seta erro
            Retorno.Sucesso = False
            Retorno.Mensagem = ex.Message
        End Try
        ' retorna sucesso
        Return Retorno
    End Function

    ''' <summary>
    ''' Unlike the other public calls, this returns the raw API result and does not catch
    ''' exceptions.
    ''' </summary>
    Public Async Function InformePagamentoConfirmaParcelaNaoRepassada(IdInforme As String, Parcelas As List(Of ParcelaConfirmacaoDTO)) As Task(Of RetornoAPIDTO(Of DormeFenResponseDTO))
        ' seta retorno do servidor 
        Dim DTO = New With {.parcelas = Parcelas}
        ' retorna retorno do servidor 
        Return Await _servico.Put(Of DormeFenResponseDTO)($"informe-pagamento/{IdInforme}/confirmar", DTO)
    End Function
End Class
