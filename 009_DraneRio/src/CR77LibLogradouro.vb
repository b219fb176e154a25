Option Strict Off
Option Explicit On

''' <summary>
''' The address of a postal code (CEP), for the screens that fill an address from its CEP: the
''' GPS register's CEP boxes call CR_f77BuscaLogradouro and read the result from I_LogrCep.
''' </summary>
Friend Module CR77LibLogradouro

    Public I_LogrCep As TD_LogrCep

    ''' <summary>
    ''' Looks the 8-digit CEP up in CEP_LOGRADOURO and fills pLogrCep (street type and name,
    ''' district, town, state, IBGE town code). A CEP that covers a whole town names no street, so
    ''' the street typed (pLogradouro) is kept. False when the CEP is not found or not 8 digits.
    ''' </summary>
    Public Function CR_f77BuscaLogradouro(ByVal pLogradouro As String, ByVal pCep As String, ByRef pLogrCep As TD_LogrCep) As Boolean
        Dim oCmd As New ADODB.Command
        Dim oRs As ADODB.Recordset

        On Error GoTo TrataErro

        CR_f77BuscaLogradouro = False
        pCep = Trim(pCep & "")
        If Len(pCep) <> 8 Or Not IsNumeric(pCep) Then Exit Function

        oCmd.ActiveConnection = HSIS.BDConexao
        oCmd.CommandText = "SELECT * FROM CEP_LOGRADOURO WHERE cepCodigo = ?"
        oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 8, pCep))
        oRs = oCmd.Execute()

        If Not oRs.EOF Then
            With pLogrCep
                .TpLogr = Trim(oRs.Fields("cepTpLogradouro").Value & "")
                .NoLogr = Trim(oRs.Fields("cepLogradouro").Value & "")
                If .NoLogr = "" Then .NoLogr = pLogradouro
                .Bairro = Trim(oRs.Fields("cepBairro").Value & "")
                .Cidade = Trim(oRs.Fields("cepCidade").Value & "")
                .UnidFed = Trim(oRs.Fields("cepUF").Value & "")
                .CodMun = Trim(oRs.Fields("cepCodMunIBGE").Value & "")
            End With
            CR_f77BuscaLogradouro = True
        End If
        oRs.Close()
        Exit Function

TrataErro:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca do Logradouro pelo CEP")
        CR_f77BuscaLogradouro = False
    End Function

End Module
