Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77Gfip8
    Inherits VBLibrary.VB6Form
	
    ''' <summary>
    ''' Gera o Registro Inicial de identificação da empresa (tipo 10)
    ''' </summary>
    ''' <returns>-1 em caso de erro | 0 em caso de sucesso</returns>
    ''' <remarks></remarks>
    Private Function fGeraReg10I() As Short
        Dim NomeEmpresa As String

        '**************************************************************************************\
        'TABELA HISTÓRICO DE ALTERAÇÕES                                                        '|
        '**************************************************************************************|
        ' DATA    | DESENVOLV.  | ALTERACAO                                                    |
        '**************************************************************************************|
        '29/06/10 | 29/06/10    | 004700: Alteração CodGPS e SalFam para GFIP                  |
        '**************************************************************************************/

        NomeEmpresa = ""

        ' Every failure in this function goes to TrataErro, so no field error stops the program
        ' directly.
        On Error GoTo TrataErro

        ' Every field is first reset to spaces or zeros. A field the second pass leaves unset, or
        ' fills only under a condition, keeps this blank default in the record.
        With Reg10
            'identificação do registro
            .sfp10TpReg = "10"
            'Tipo de inscrição
            .sfp10TpInscr = Space(1)
            '1=CGC/CNPJ 2=CPF 3=CGO
            .sfp10NrInscr = Space(14)
            '0400 - RESERVA
            .sfp10Fill1 = Space(36)
            'RAZÂO SOCIAL OU NOME DO EMPREGADOR.
            .sfp10NoEmp = Space(40)
            'ENDEREÇO RUA/AV E NUMERO.
            .sfp10Lograd = Space(50)
            'BAIRRO
            .sfp10Bairro = Space(20)
            'CEP
            .sfp10CdCep = Space(8)
            'CIDADE
            .sfp10Cidade = Space(20)
            'SIGLA DO ESTADO
            .sfp10UF = Space(2)
            'Fone/Fax
            .sfp10Telef = Space(12)
            '0303 - INDICADOR DE ENDEREÇO
            .sfp10IdAltEnder = Space(1)
            '"S"=MUDOU "N"=NAO TEVE MUDANÇA
            '0346 - CÓDIGO CNAE PREDOMINÂNTE.
            .sfp10AtvEc = Space(7)
            '0345 - INDICADOR DE ALTERAÇÃO CNAE.
            .sfp10IdAltAtvEc = Space(1)
            'O5- ALIQUOTA GRAU DE INCAPACIDADE
            .sfp10AliqSAT = Space(2)
            ' NÃO USADO
            .sfp10CdCen = Space(1)
            'Optante pelo SIMPLES
            .sfp10Simples = Space(1)
            'CÓDIGO DO FPAS.
            .sfp10FPAS = Space(3)
            'Codigo Entidade terceiros
            .sfp10Terc = Space(4)
            'CÓDIGO DO GPS.
            .sfp10CodGPS = Space(4)
            '0530 - Redução Pj
            .sfp10IsencaoFilantr = Space(5)
            '0540 - Redução 13 Salário
            .sfp10SalFam = String6(15, "0")
            '0652 - Salário Maternidade RPPS
            .sfp10SalMater = String6(15, "0")
            '0640 - Contribuição descontada RPPS
            .sfp10ContrDesc = String6(15, "0")
            'FILLER.
            .sfp10IdVlrNP = "0"
            'FILLER.
            .sfp10VlrDevPrev = String6(14, "0")
            '0447 - Código do Banco
            .sfp10Banco = Space(3)
            '0448 - Código da Agência
            .sfp10Agencia = Space(4)
            '0450 - Conta Corrente
            .sfp10CtaCorrente = Space(9)
            'FILLER
            .sfp10Fill2 = String6(45, "0")
            'FILLER
            .sfp10Fill3 = Space(4)
            '1 ASTERISCO.
            .sfp10FinalLin = "*"

            ' PEGANDO OS VALORES ---------------------

            'identificação do registro
            .sfp10TpReg = "10"
            ' Option 0 builds the record from the company data. Any other option uses the branch's
            ' inscription type and name.
            If opTpProc(0).Value = True Then ' PROC ARQUIVO
                'Tipo de inscrição
                .sfp10TpInscr = CStr(tipo_inscr) ' O tipo de inscrição '1=CGC/CNPJ
                '2=CPF
                '3=CGO
                '4-CEI
                ' Nome da Empresa
                If chkGlobal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                    ' When the global box is unchecked, the logged-in company name is used. When
                    ' it is checked, the name is looked up by the current record's company code.
                    .sfp10NoEmp = fElimMaiEsp(CR77LibLogin.HSIS.NomeEmpresa)
                Else
                    ' Procura o nome da empresa na rotina geral
                    NomeEmpresa = CR77Lib.oModObj.CR_fBuscaEmpNome(dsetrmo.Fields("rmtCodEmpresa").Value)
                    .sfp10NoEmp = fElimMaiEsp(NomeEmpresa)
                End If
            Else
                ' The inscription type and name come from tipoFilial and NomeFilial. This branch
                ' never reads tipo_inscr or the global option.
                .sfp10TpInscr = tipoFilial
                .sfp10NoEmp = fElimMaiEsp(NomeFilial)
            End If
            'Alterado a formatação da inscrição
            .sfp10NrInscr = VB.Right("00000000000000" & inscr_empr, 14) 'inscrição da empresa
            ' The reserve was set to spaces above and is written again here as zeros.
            .sfp10Fill1 = String6(36, "0") 'reserva
            '0301 - ENDERECO
            .sfp10Lograd = fElimMaiEsp(rua & " " & numero & " " & complem)
            '0302 - BAIRRO
            .sfp10Bairro = fElimMaiEsp(bairro)
            '0304 - CEP
            .sfp10CdCep = cep
            '0305 - CIDADE
            .sfp10Cidade = fElimMaiEsp(cidade)
            '0306 - ESTADO
            .sfp10UF = estado
            '0320 - TELEFONE ou 0319 - FAX
            .sfp10Telef = telefone
            '0303 - INDICADOR DE ENDEREÇO.
            If chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked Then
                ' When the 13th-salary option is checked, both change indicators are forced to
                ' "N", whatever the stored flags say.
                .sfp10IdAltEnder = "N"
                .sfp10IdAltAtvEc = "N"
            Else
                .sfp10IdAltEnder = alt_ender
                .sfp10IdAltAtvEc = alt_CNAE
            End If
            '0.3.4.6 - ATIVIDADE ECONÔMICA.
            .sfp10AtvEc = VB.Right("       " & cod_ativ, 7)
            'O5 Aliquota RAT 2 digitos
            Select Case txCodRec.Text
                ' For these collection codes the SAT rate is left as two spaces.
                Case "145", "307", "317", "327", "337", "345", "640", "660"
                Case Else
                    If Not VB6VariantMethods.IsNull6(dsetrmo.Fields("grpAliqSAT")) Then
                        ' Only the first and last characters of the rate formatted as "0.0" are
                        ' kept, giving two digits. For example, 3 becomes "3.0" and then "30". The
                        ' "0" prefix turns an empty value into 0.
                        .sfp10AliqSAT = VB.Left(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpAliqSAT").Value), "0.0", 0, 0), 1) & VB.Right(Format6(CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpAliqSAT").Value), "0.0", 0, 0), 1)
                    End If
            End Select
            'Código da central: devolve o código D05
            .sfp10CdCen = cod_central  'codigo encarregado
            'codigo do simples
            .sfp10Simples = simples
            'CÓDIGO DO FPAS -------------------------------------
            '0317 - CÓDIGO FPAS.
            .sfp10FPAS = dsetrmo.Fields("grpCodFPAS").Value
            '0507 - CODIGO ENTIDADES TERCEIROS.
            .sfp10Terc = dsetrmo.Fields("grpCodTerceiros").Value
            Select Case txCodRec.Text
                ' The GPS code is filled only for these collection codes. With any other code it
                ' stays as four spaces.
                Case "115", "150", "211", "650"
                    '0508 - CÓDIGO DO GPS.
                    If Not VB6VariantMethods.IsNull6(dsetrmo.Fields("grpCodPgGPS")) AndAlso Trim(dsetrmo.Fields("grpCodPgGPS").Value) <> "" Then
                        ' The code is right-aligned in 4 characters with leading spaces. A longer
                        ' code keeps only its last 4 characters.
                        .sfp10CodGPS = VB.Right("    " & Trim(dsetrmo.Fields("grpCodPgGPS").Value), 4)
                    Else
                        ' When the record has no GPS code, the payment code typed on the form is
                        ' used instead.
                        .sfp10CodGPS = VB.Right("    " & txCodPagto.Text, 4)
                    End If
            End Select
            '0530 - Redução, Salário Educação
            If Not VB6VariantMethods.IsNull6(dsetrmo.Fields("grpIsencaoFilantr")) Then
                Dim vlIsencao As Double
                vlIsencao = CR77Lib.oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpIsencaoFilantr").Value)
                ' A value of zero leaves the field as five spaces.
                If vlIsencao <> 0 Then
                    ' The value is written as 5 digits with no decimal point. For example, 12.5
                    ' becomes "012.50" and then "01250".
                    .sfp10IsencaoFilantr = VB.Left(Format6(vlIsencao, "000.00", 0, 0), 3) & VB.Right(Format6(vlIsencao, "000.00", 0, 0), 2)
                End If
            End If

            '0540 - Reducao Pj
            .sfp10SalFam = String6(15, "0") ''--------------Não preenchido --------------
            '0652 - Salário Maternidade RPPS
            .sfp10SalMater = String6(15, "0")
            '0640 - Contribuição descontada RPPS
            .sfp10ContrDesc = String6(15, "0")
            'FILLER.
            .sfp10IdVlrNP = "0"
            'FILLER.
            .sfp10VlrDevPrev = String6(14, "0")
            '0447 - Código do Banco
            .sfp10Banco = Space(3)
            '0448 - Código da Agência
            .sfp10Agencia = Space(4)
            '0450 - Conta Corrente Onde será creditada a Devolução do Previdência
            .sfp10CtaCorrente = Space(9)
            'FILLER
            .sfp10Fill2 = String6(45, "0")
            'FILLER
            .sfp10Fill3 = Space(4)
            '1 ASTERISCO.
            .sfp10FinalLin = "*"
        End With

        ' Returns 0 only when every field was set without an error going to the handler, or after
        ' the handler chose to skip.
        fGeraReg10I = 0
        Exit Function

TrataErro:
        fGeraReg10I = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 10I")
        ' Code 4 from the error handler re-runs the failing statement, and code 5 skips it and
        ' continues, so the function can still end by returning 0. Any other code falls through
        ' and returns -1.
        Select Case fGeraReg10I
            Case 4   'Reenvia a rotina
                Resume
            Case 5   'Não trata
                Resume Next
        End Select
        fGeraReg10I = -1

        Exit Function

    End Function

End Class
