' Saves payment reports read from the API through an ADODB connection the caller supplies. Salvar
' runs a delete and then an insert keyed by report id, each through Executar, which binds its
' values as positional ? parameters in the order given.
Imports ADODB
Imports BelneTec.API.Models.DTO

''' <summary>
''' Keeps the payment reports read from the API in DORMEFEN_INFORME_PAGAMENTO, one row per report.
''' </summary>
Public Class InformePagamentoDAL
    Private ReadOnly _DBConexao As ADODB.Connection
    Private ReadOnly _TipoBanco As Short

    Public Sub New(ByVal DBConexao As ADODB.Connection, TipoBanco As Short)
        _DBConexao = DBConexao
        _TipoBanco = TipoBanco
    End Sub

    ''' <summary>
    ''' A report read again replaces the row kept before.
    ''' </summary>
    Public Sub Salvar(Informe As InformePagamentoDTO)
        ' Deleting before inserting means saving the same Id twice leaves one row, holding the
        ' later values.
        Executar("DELETE FROM DORMEFEN_INFORME_PAGAMENTO WHERE ipIdInforme = ?", Informe.Id)
        Executar("INSERT INTO DORMEFEN_INFORME_PAGAMENTO (ipIdInforme, ipCPF, ipCompetencia, ipValor, ipRecebido) VALUES (?, ?, ?, ?, ?)",
                 Informe.Id, Informe.CPF, Informe.Competencia, Informe.Valor, Helpers.GetDiaHoraAtualPtBr())
    End Sub

    Private Sub Executar(Sql As String, ParamArray Valores() As Object)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = _DBConexao
        cmd.CommandText = Sql
        For Each valor As Object In Valores
            ' The ADO type comes from each value's runtime type: Competencia (Integer, e.g.
            ' 202405) binds as adInteger, Valor (Decimal) as adCurrency, and everything else as
            ' text.
            Select Case True
                Case TypeOf valor Is Integer
                    cmd.Parameters.Append(cmd.CreateParameter("", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, 4, valor))
                Case TypeOf valor Is Decimal
                    cmd.Parameters.Append(cmd.CreateParameter("", DataTypeEnum.adCurrency, ParameterDirectionEnum.adParamInput, 8, valor))
                Case Else
                    ' The size is the text length, but at least 1, so Nothing gives size 1, and a
                    ' Nothing value is sent as DBNull.
                    cmd.Parameters.Append(cmd.CreateParameter("", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(valor)), If(valor, DBNull.Value)))
            End Select
        Next
        cmd.Execute()
    End Sub
End Class
