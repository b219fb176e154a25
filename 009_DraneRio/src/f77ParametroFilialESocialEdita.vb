Option Strict Off
Option Explicit On
Imports VBLibrary

''' <summary>
''' This dialog edits (P_ModoOperacao 0) or adds one branch eSocial parameter. Input and output pass
''' through L_LIB fields, not through arguments.
''' </summary>
Friend Class f77ParametroFilialESocialEdita
    Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' True stored in a Short is -1, and Unload treats any nonzero value as cancel. Once set, it
    ''' stays set until the next Form_Load.
    ''' </summary>
    Private lfCancela As Short
    Private lfLoading As Boolean
    Private oParFil As New o77ParametroFilialEsocial
    Public cmdPList As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        cmdPList = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPList_001, cmdPList_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Index 0 opens the parameter list modally. Index 1 opens the PL1 process picker for the
    ''' current company.
    ''' </summary>
    Private Sub cmdPlist_Click(ByRef Index As Short)
        Dim Sql As String = ""

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        PL1.DBClasse = HSIS.BDClasse
        PL1.DBConexao = HSIS.BDConexao

        ' PL1 passes this index back in PL1_Change, which acts only on index 1.
        PL1.Indice = Index

        Select Case Index
            Case 0
                MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                ' The list is modal, so P_ListNrPrFilES already holds the chosen number when it is
                ' read below.
                f77ParametroFilialESocialLista.Show(1, Nothing)
                ' Assigning the text fires txNroParam_Change, so the 110 and 120 handling also
                ' applies to a number picked from the list.
                txNroParam.Text = CStr(L_LIB.P_ListNrPrFilES)
                VB6Methods.DoEvents6()
                Refresh()
                ' Val of an empty or non-numeric text is 0, which falls to Case Else and clears
                ' both the name and the help.
                sDescrParam(Val(txNroParam.Text))
                sDescrPnl(Val(txNroParam.Text))
                MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Case 1
                PL1.DBClasse = HSIS.BDClasse
                PL1.DBConexao = HSIS.BDConexao
                PL1.Indice = Index
                PL1.Tipo = CRPLst80.crEnumTipoPickList.CR_PLST_TABELAVIRTUAL
                PL1.Titulo = "Processos"
                PL1.Campo1 = "eprTpProcesso"
                PL1.Campo2 = "eprNrProcesso"
                PL1.TituloCol1 = "Tipo"
                PL1.TituloCol2 = "Nro Processo"
                ' Single quotes in the company code are doubled so the code stays within the
                ' string literal.
                Sql = "ESO_PROCESSO_ESOCIAL WHERE eprCodEmpresa='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                Sql = Sql & "AND eprHabilitado <> 1 "
                PL1.Sql = Sql
                PL1.SqlOrdCod = "ORDER BY eprNrProcesso ASC"
                PL1.SqlOrdAlfa = "ORDER BY eprNrProcesso ASC"
                PL1.Ativa()
                MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        ' Any runtime error in the toolbar handling is shown through CR_ExibeErros. Execution then
        ' resumes at Fim_bar1_Click, which restores the default pointer.
        On Error GoTo Erro_bar1_Click
        Select Case Button.Key

            Case "SAI"
                ' Leaving counts as cancel in both modes: only SALVA, after its checks, has Unload
                ' copy the fields back and return -1.
                lfCancela = True
                Close()
                Exit Sub

            Case "SALVA"
                'Consistências
                If Trim(txNroParam.Text) = "" Then
                    CR77Lib.oErr.CR_Msg(13, vbInformation, "Crítica")
                    txNroParam.SetFocus()
                    Exit Sub
                End If

                If Trim(txDenom.Text) = "" Then
                    CR77Lib.oErr.CR_Msg(14, vbInformation, "Crítica")
                    txDenom.SetFocus()
                    Exit Sub
                End If

                ' Number 1 must pass this date check and also the seven-character year-month check
                ' in pCriticaParametros. Numbers 2 and 3 are checked only there.
                If Trim(txNroParam.Text) = "1" Then 'Data de Início da Validade dos Eventos de Tabela
                    If VB6Methods.IsDate6(Trim(txContParam.Text)) = False Then
                        CR77Lib.oErr.CR_Msg(22, vbInformation, "Crítica")
                        txContParam.SetFocus()
                        Exit Sub
                    End If

                    ' Only when gTipoAmbAtualeSocial is 1 is the year, read from the first four
                    ' characters, held to 2018 or later. For example, "2017-12" is refused here.
                    ' With any other value, pCriticaParametros still accepts any year from 2016.
                    If gTipoAmbAtualeSocial = 1 Then
                        'para o ambiente produção não pode ser anterior à 01/2018
                        If Val(Trim(Microsoft.VisualBasic.Left(txContParam.Text, 4))) < 2018 Then
                            CR77Lib.oErr.CR_Msg(22, vbInformation, "Crítica") 'Mensagem de valor inválido
                            txContParam.SetFocus()
                            Exit Sub
                        End If
                    End If
                End If

                ' Number 630 is the environment identification. A nonzero result from
                ' CR_77ContaArquivosXML on the eSocial XML folder blocks the change, but the flag
                ' set below does not end the save. pCriticaParametros still validates and may
                ' close the form. Unload then sees lfCancela and returns P_CodRetorno 0 with
                ' nothing copied back. lfCancela is reset only in Form_Load, so every later save
                ' in this dialog also returns as cancelled.
                If Trim(txNroParam.Text) = "630" Then 'Identificação do Ambiente 
                    If CR_77ContaArquivosXML(gCaminhoGeraXMLeSocial) <> 0 Then
                        VB6Methods.MsgBox6("ATENÇÃO - O Ambiente do eSocial não pode ser alterado enquanto existir pendência de envio no Painel de Comunicação!", vbCritical, Nothing)
                        txNroParam.SetFocus()
                        lfCancela = True
                    End If
                End If

                ' The form closes only when the value passes. On failure it stays open with focus
                ' on the value.
                pCriticaParametros()

            Case "CANCELA"
                lfCancela = True
                Close()
                Exit Sub
        End Select

Fim_bar1_Click:
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Erro_bar1_Click:
        Dim varTmp As Short
        varTmp = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume Fim_bar1_Click
    End Sub

    ''' <summary>
    ''' This checks txContParam against the rule for the chosen number and closes the form only if
    ''' the value passes. Numbers with no branch here, such as 140, 210, 260 or 900, accept any
    ''' content, including an empty one.
    ''' </summary>
    Private Sub pCriticaParametros()

        If Trim(txNroParam.Text) = "1" Then 'Data de Início da Validade dos Eventos de Tabela
            ' Only the length, the year and the month are read; the middle character is not
            ' checked. So "2019/05" passes just like "2019-05". "2015-12" fails on the year and
            ' "2019-13" fails on the month.
            If Not (VB6Methods.Len6(Trim(txContParam.Text)) = 7) Or Val(Microsoft.VisualBasic.Left(txContParam.Text, 4)) < 2016 Or _
                (Val(Microsoft.VisualBasic.Right(txContParam.Text, 2)) < 1 Or Val(Microsoft.VisualBasic.Right(txContParam.Text, 2)) > 12) Then
                VB6Methods.MsgBox6("Parâmetro inválido! Ano deve ser maior ou igual a 2016.", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "2" Then 'Data de Início da Validade dos Eventos Periódicos
            If Not (VB6Methods.Len6(Trim(txContParam.Text)) = 7) Or Val(Microsoft.VisualBasic.Left(txContParam.Text, 4)) < 2016 Or _
               (Val(Microsoft.VisualBasic.Right(txContParam.Text, 2)) < 1 Or Val(Microsoft.VisualBasic.Right(txContParam.Text, 2)) > 12) Then
                VB6Methods.MsgBox6("Parâmetro inválido! Ano deve ser maior ou igual a 2016.", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "3" Then 'Data de Início da Validade dos Eventos de SST
            If Not (VB6Methods.Len6(Trim(txContParam.Text)) = 7) Or Val(Microsoft.VisualBasic.Left(txContParam.Text, 4)) < 2016 Or _
               (Val(Microsoft.VisualBasic.Right(txContParam.Text, 2)) < 1 Or Val(Microsoft.VisualBasic.Right(txContParam.Text, 2)) > 12) Then
                VB6Methods.MsgBox6("Parâmetro inválido! Ano deve ser maior ou igual a 2016.", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "10" Then 'Classificação Tributária
            ' The value must be exactly two numeric characters, such as "01"; "1" alone is
            ' refused.
            If Not VB6Methods.IsNumeric6(Trim(txContParam.Text)) Or Not VB6Methods.Len6(Trim(txContParam.Text)) = 2 Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "20" Then 'Natureza Jurídica
            ' The value must be exactly four numeric characters, such as "2062".
            If Not VB6Methods.Len6(Trim(txContParam.Text)) = 4 Or Not VB6Methods.IsNumeric6(Trim(txContParam.Text)) Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "40" Or Trim(txNroParam.Text) = "630" Then 'Indicativo de Cooperativa e Identificação do Ambiente
            ' Numbers 40 and 630 share one rule: a single digit from 0 to 3.
            If Not VB6Methods.Len6(Trim(txContParam.Text)) = 1 Or Not VB6Methods.IsNumeric6(Trim(txContParam.Text)) Or _
               Val(Trim(txContParam.Text)) > 3 Or Val(Trim(txContParam.Text)) < 0 Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "50" Or Trim(txNroParam.Text) = "540" Or _
            Trim(txNroParam.Text) = "550" Then 'Indicativo de Construtora
            ' Numbers 50, 540 and 550 take a single digit, 0 or 1.
            If Not VB6Methods.Len6(Trim(txContParam.Text)) = 1 Or Not VB6Methods.IsNumeric6(Trim(txContParam.Text)) Or _
               Val(Trim(txContParam.Text)) > 1 Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "150" Or Trim(txNroParam.Text) = "160" Or _
            Trim(txNroParam.Text) = "180" Or Trim(txNroParam.Text) = "190" Then 'Isenção
            ' The value must be exactly ten characters that form a date, matching dd/mm/aaaa, such
            ' as "31/12/2024".
            If Not VB6Methods.Len6(Trim(txContParam.Text)) = 10 Or Not VB6Methods.IsDate6(txContParam.Text) Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "200" Or Trim(txNroParam.Text) = "220" Or _
            Trim(txNroParam.Text) = "230" Or Trim(txNroParam.Text) = "240" Or _
            Trim(txNroParam.Text) = "480" Or Trim(txNroParam.Text) = "490" Or _
            Trim(txNroParam.Text) = "500" Or Trim(txNroParam.Text) = "510" Or _
            Trim(txNroParam.Text) = "640" Or Trim(txNroParam.Text) = "670" Or _
            Trim(txNroParam.Text) = "700" Or Trim(txNroParam.Text) = "740" Or _
            Trim(txNroParam.Text) = "770" Or Trim(txNroParam.Text) = "800" Then
            ' Only IsNumeric6 is checked; no length or range applies to these numbers.
            If Not VB6Methods.IsNumeric6(Trim(txContParam.Text)) Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "470" Then
            ' Only 1 or 2 is accepted.
            If Not (VB6Methods.Len6(Trim(txContParam.Text)) = 1) Or Not VB6Methods.IsNumeric6(Trim(txContParam.Text)) Or _
               Val(Trim(txContParam.Text)) < 1 Or Val(Trim(txContParam.Text)) > 2 Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "580" Then
            ' Only 0, 1 or 2 is accepted.
            If Not (VB6Methods.Len6(Trim(txContParam.Text)) = 1) Or Not VB6Methods.IsNumeric6(Trim(txContParam.Text)) Or _
               Val(Trim(txContParam.Text)) > 2 Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "620" Then
            ' Only a digit from 0 to 4 is accepted.
            If Not (VB6Methods.Len6(Trim(txContParam.Text)) = 1) Or Not VB6Methods.IsNumeric6(Trim(txContParam.Text)) Or _
               Val(Trim(txContParam.Text)) > 4 Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "650" Or Trim(txNroParam.Text) = "660" Then
            ' The value is compared as text, so only "1" or "2" after trimming is accepted; "01"
            ' is refused.
            If Not (Trim(txContParam.Text) = "1" Or Trim(txContParam.Text) = "2") Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "680" Or Trim(txNroParam.Text) = "690" Or _
            Trim(txNroParam.Text) = "730" Or Trim(txNroParam.Text) = "780" Then
            ' The check is case-sensitive: only uppercase "S" or "N" is accepted, and "s" is
            ' refused.
            If Not (Trim(txContParam.Text) = "S" Or Trim(txContParam.Text) = "N") Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "760" Then
            ' Any two characters pass; the value is not compared against a list of states.
            If Not (VB6Methods.Len6(Trim(txContParam.Text)) = 2) Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        ElseIf Trim(txNroParam.Text) = "790" Then
            ' Only 1, 2, 3 or 9 is accepted; 4 to 8 are refused.
            If Not (Trim(txContParam.Text) = "1" Or Trim(txContParam.Text) = "2" Or Trim(txContParam.Text) = "3" Or Trim(txContParam.Text) = "9") Then
                VB6Methods.MsgBox6("Parâmetro inválido!", vbInformation, "Parâmetros de Filial")
                txContParam.SetFocus()
                Exit Sub
            End If
        End If

        ' This is reached only when no branch above exited. Closing raises Unload, which copies
        ' the fields back unless lfCancela is set.
        Me.Close()

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Me.Icon = CType(FMDI, VBLibrary.VB6Form).Icon
        CR_s76CenterForm(Me)

        CRTBAR1.CR_MostraTitulo((HSIS).MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0002100") 'Ativa as Barras Necessárias

        If L_LIB.P_ModoOperacao = 0 Then
            ' This keeps txContParam_Change from altering the toolbar state set by CR_SetBarra
            ' above while the stored values are placed.
            lfLoading = True
            lblTitulo.Caption = "Edita Parâmetros Filial"
            txNroParam.Enabled = False
            cmdPList(0).Enabled = False

            txNroParam.Text = CStr(L_LIB.P_FilESNroSeql)
            txDenom.Text = L_LIB.P_FilESNomeParam
            txContParam.Text = L_LIB.P_FilESContParam

            ' Only the help panel is refreshed. Calling sDescrParam here would replace the stored
            ' name with the default one.
            sDescrPnl(L_LIB.P_FilESNroSeql)

        Else
            lblTitulo.Caption = "Inclui Parâmetros Filial"
            txNroParam.Enabled = True
            cmdPList(0).Enabled = True
            txNroParam.Text = "" 'Preenchi os valores default
            txDenom.Text = "" 'Preenchi os valores default
            txContParam.Text = "" 'Preenchi os valores default
        End If

        ' Each opening starts as a save, whatever the previous run left.
        lfCancela = False

        lfLoading = False
    End Sub

    ''' <summary>
    ''' The result goes back through L_LIB. When saved, P_CodRetorno is -1 and the three fields are
    ''' copied back. When cancelled, or closed with no number, it is 0 and nothing is copied.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        If lfCancela OrElse Trim(txNroParam.Text) = "" Then
            L_LIB.P_CodRetorno = 0
            Exit Sub
        End If

        ' CShort raises on non-numeric text. MaxLength 4 keeps an all-digit entry in range,
        ' since 9999 is well below the Short limit of 32767.
        L_LIB.P_FilESNroSeql = CShort(txNroParam.Text)
        L_LIB.P_FilESNomeParam = txDenom.Text
        L_LIB.P_FilESContParam = txContParam.Text

        L_LIB.P_CodRetorno = -1

    End Sub

    ''' <summary>
    ''' This fills the default name for a number. Numbers without a case clear the name. Some
    ''' numbers listed here, such as 140, 210 or 900, have no rule in pCriticaParametros.
    ''' </summary>
    Private Sub sDescrParam(ByRef pNroParam As Short)

        Select Case pNroParam
            Case 1  'Data de Início da Validade dos Eventos de Tabela
                txDenom.Text = "Data de Início da Validade dos Eventos de Tabela"
            Case 2  'Data de Início da Validade dos Eventos Periódicos
                txDenom.Text = "Data de Início da Validade dos Eventos Periódicos"
            Case 3 'Data de Início da Validade dos Eventos de SST
                txDenom.Text = "Data de Início da Validade dos Eventos de SST"
            Case 10  'Classificação Tributária
                txDenom.Text = "Classificação Tributária"
            Case 20  'Natureza Jurídica
                txDenom.Text = "Natureza Jurídica"
            Case 40  'Indicativo de Cooperativa
                txDenom.Text = "Indicativo de Cooperativa"
            Case 50  'Indicativo de Construtora
                txDenom.Text = "Indicativo de Construtora"
            Case 140  'Isenção - Nro. Certificado
                'Número do Certificado de Entidade Beneficente de Assistência Social, número da portaria de concessão do Certificado, ou, no caso de concessão através de Lei específica, o número da Lei. 
                txDenom.Text = "Isenção - Número do Certificado"
            Case 150  'Isenção - Data de Emissão do Certificado/publicação da Lei, preencher no format dd/mm/aaaa.
                txDenom.Text = "Isenção - Data Emissão Certificado"
            Case 160  'Isenção - Data Vencimento do Certificado, preencher no format dd/mm/aaaa.
                txDenom.Text = "Isenção - Data Vencimento Certificado"
            Case 170  'Isenção - Número do protocolo do pedido de renovação.
                txDenom.Text = "Isenção - Protocolo Pedido Renovação"
            Case 180  'Isenção - Data do Protocolo de Renovação, preencher no format dd/mm/aaaa.
                txDenom.Text = "Isenção - Data Protocolo Renovação"
            Case 190  'Isenção - Data Publicação no Diário Oficial da União (DOU), preencher no format dd/mm/aaaa. 
                txDenom.Text = "Isenção - Data Publicação Diário Oficial da União (DOU)"
            Case 200  'Isenção - Número da Página no Diário Oficial da União (DOU) referente à publicação do documento de concessão do certificado.
                txDenom.Text = "Isenção - Número da Página  Diário Oficial da União (DOU)"

            Case 210  'Contato - Nome do Contato na Empresa.
                txDenom.Text = "Contato - Nome Contato Empresa "
            Case 220  'Contato - CPF do Contato na Empresa (Somente números, sem caracteres de edição).
                txDenom.Text = "Contato - CPF"
            Case 230  'Contato - Telefone do Contato na Empresa, com 3 dígitos para o DDD (Somente números, sem caracteres de edição). 
                txDenom.Text = "Contato - Telefone"
            Case 240  'Contato - Telefone Celular do Contato na Empresa. (Somente números, sem caracteres de edição). 
                txDenom.Text = "Contato - Telefone Celular"
            Case 260  'Contato - Endereço eletrônico do Contato na Empresa.
                txDenom.Text = "Contato - Email"

            Case 420  'Resp.Remuneração Mensal - Nome do Responsável na Empresa.
                txDenom.Text = "Resp.Remuneração Mensal - Nome"
            Case 430  'Resp.Remuneração Mensal - CPF do Responsável na Empresa (Somente números, sem caracteres de edição).
                txDenom.Text = "Resp.Remuneração Mensal - CPF"
            Case 440  'Resp.Remuneração Mensal - Telefone do Responsável na Empresa, com 3 dígitos para o DDD (Somente números, sem caracteres de edição). 
                txDenom.Text = "Resp.Remuneração Mensal - Telefone"
            Case 460  'Resp.Remuneração Mensal - Endereço eletrônico do Responsável na Empresa. 
                txDenom.Text = "Resp.Remuneração Mensal - Email"

            Case 470  'Subs.Contrib.Patronal - Indicativo de Substituição : (1-Contrib. Patronal substituída 2-Contribuição Patronal não substituída).
                txDenom.Text = "Subs.Contrib.Patronal - Ind.Substituição"
            Case 480  'Subs.Contrib.Patronal - Informar ZERO se Indicativo de Substituição = 1 . Caso contrário, preencher com o percentual correspondente a razão entre a receita de atividades não relacionadas nos artigos 7 e 8 da Lei 12.546/2011 e a receita bruta total. Preencher no formato 999.99.
                txDenom.Text = "Subs.Contrib.Patronal - Alíq.Patronal"

            Case 490  ' Indicativo da existência de acordo internacional para isenção de multa .Informe o conteúdo com 0-Sem Acordo 1-Com Acordo.
                txDenom.Text = "Ind. Existência de Ac. Internacional p/Isencão de Multa"
            Case 500  'Informe o fator a ser utilizado para cálculo da contribuição patronal do mês dos trabalhadores envolvidos na execução das atividades enquadradas no Anexo IV em conjunto com as dos Anexos I a III e V da Lei Complementar nº 123/2006. Informe no máximo com 1 inteiro e 2 decimais ex.: 2,54
                txDenom.Text = "Inf.Ativ.Concomitante Fator p/Cálculo Contr. Patronal Mês"
            Case 510  'Informe o fator a ser utilizado para cálculo da contribuição patronal do décimo terceiro dos trabalhadores envolvidos na execução das atividades enquadradas no Anexo IV em conjunto com as dos Anexos I a III e V da Lei Complementar nº 123/2006.  Informe com 3 inteiros e 2 decimais ex.: 123,54
                txDenom.Text = "Inf.Ativ.Concomitante Fator p/Cálculo Contr. Patronal 13º"
            Case 540  'Indicativo de Desoneração da Folha: 0 - Não Aplicável; 1 - Empresa enquadrada nos art. 7º a 9º da Lei 12.546/2011. Validação: Pode ser igual a [1] apenas se a classificação tributária for igual a [02,03,99]. Nos demais casos, deve ser igual a [0]. Valores Válidos: 0, 1.
                txDenom.Text = "Indicativo de Desoneração da Folha"
            Case 550   'Indica se houve opção pelo registro eletrônico de empregados: 0 - Não optou pelo registro eletrônico de empregados; 1 - Optou pelo registro eletrônico de empregados. Valores Válidos: 0, 1.
                txDenom.Text = "Indicativo de Opção Pelo Registro Eletrônico de Empregados"
            Case 580  'Indicativo da Situação da Pessoa Física: 0 - Situação Normal;1 - Encerramento de espólio; 2 - Saída do país em caráter permanente. Valores Válidos: 0, 1, 2
                txDenom.Text = "Indicativo de Situação da Pessoa Física"
            Case 620 'Indicativo da Situação da Pessoa Jurídica: 0 - Situação Normal; 1 - Extinção; 2 - Fusão; 3 - Cisão; 4 - Incorporação. Valores Válidos: 0, 1, 2, 3, 4
                txDenom.Text = "Indicativo de Situação da Pessoa Jurídica"
            Case 630 'Informe a identificação do ambiente: 1 - Produção, 2 - Produção restrita - dados reais, 3 - Testes Mitadex (não aceito pelo eSocial)
                txDenom.Text = "eSocial(Identificação do Ambiente)"

            Case 640  'Rubrica informada pelo Segurado Especial em caso de contratação de contribuinde individual onde está informado a quantidade de dias trabalhados pelo contribuinte individual.
                txDenom.Text = "Rubrica Qtde.Dias Trab. por C.Ind. contratado por Seg.Esp."

            Case 650 'Informe neste parâmetro se os eventos de remuneração (S-1200 e S-1202) são gerados com base na ficha financeira original gerada pelo cálculo, ou com base no rateio por lotação ou gps que é utilizado para demonstrar as remunerações por local de trabalho quando necessário. Valores Válidos: 1-Ficha Financeira 2-Rateio.
                txDenom.Text = "Eventos de Remuneração baseados no Rateio por Lotação"

            Case 660   'Informe neste parâmetro o Tipo de inscrição do transmissor do evento  1-CNPJ, 2-CPF 
                txDenom.Text = "Transmissor - Tipo de inscrição"
            Case 670   'Informe neste parâmetro o número de inscrição do transmissor do evento, CPF ou CNPJ 
                txDenom.Text = "Transmissor - Número de inscrição"
            Case 680   'Indicativo de Entidade Educativa sem Fins Lucrativos: N - Não é entidade educativa sem fins lucrativos; S - É entidade educativa sem fins lucrativos.
                txDenom.Text = "Indicativo de entidade educativa sem fins lucrativos"
            Case 690  'Indicativo de Empresa de Trabalho Temporário: N - Não é Empresa de Trabalho Temporário; S - Empresa de Trabalho Temporário. Valores Válidos: S,N.
                txDenom.Text = "Indicativo de Empresa de Trabalho Temporário"
            Case 700   'Número do registro da Empresa de Trabalho Temporário no Ministério do Trabalho. Valores Válidos: Preenchimento obrigatório se {indEtt} = [S]. Não pode ser informado nos demais casos.
                txDenom.Text = "Número do registro da Empresa de Trabalho Temporário"

            Case 710  ' Sigla e nome do Ministério ou Lei que concedeu o Certificado

                txDenom.Text = "Sigla e nome do Ministério"
            Case 720 'Preencher com o número SIAFI - Sistema Integrado de Administração Finaceira, caso seja órgão público usuário do sistema.
                txDenom.Text = "Preencher com o número SIAFI"
            Case 730 'Informar se o Órgão Público é o Ente Federativo Responsável - EFR ou se é uma unidade administrativa autônoma vinculado a um EFR; S - É EFR; N - Não é EFR. Validação: Essa informação é validada no cadastro do CNPJ na RFB. Valores Válidos: S, N.
                txDenom.Text = "Informar se o Órgão Público é o Ente Federativo Responsável - EFR"
            Case 740  'CNPJ do Ente Federativo Responsável - EFR Validação: Preenchimento obrigatório se {ideEFR} = [N]. Informação validada no cadastro do CNPJ da RFB.
                txDenom.Text = "CNPJ do Ente Federativo Responsável - EFR"
            Case 750  'Nome do Ente Federativo ao qual o órgão está vinculado
                txDenom.Text = "Nome do Ente Federativo"
            Case 760 'Preencher com a sigla da Unidade da Federação Validação: Deve ser uma UF válida.
                txDenom.Text = "Preencher com a sigla da Unidade da Federação"
            Case 770  'Preencher com o código do município, conforme tabela do IBGE Validação: Se informado, deve ser um código existente na tabela do IBGE.
                txDenom.Text = "Preencher com o código do município"
            Case 780   'Informar se o ente público possui Regime Próprio de Previdência Social - RPPS. S - Sim; N - Não. Valores Válidos: S, N
                txDenom.Text = "Informar se o ente público possui Regime Próprio de Previdência Social - RPPS"
            Case 790 'Preencher com o poder a que se refere o subteto: 1 - Executivo; 2 - Judiciário; 3 - Legislativo; 9 - Todos os poderes. Valores Válidos: 1, 2, 3, 9.
                txDenom.Text = "Preencher com o poder a que se refere o subteto"
            Case 800 'Preencher com o valor do subteto do Ente Federativo.
                txDenom.Text = "Preencher com o valor do subteto do Ente Federativo"
            Case 810 'Preencher com a rubrica de quantidade de dias trabalhados no mês pelo trabalhador avulso no tomador de serviços identificado em {codLotacao}.
                txDenom.Text = "Rubrica qtde.dias trabalhados por trabalhador avulso no tomador"
            Case 900 'Caminho da aplicação no servidor do certificado digital
                txDenom.Text = "Caminho da aplicação no servidor do certificado digital"
            Case Else
                txDenom.Text = ""
        End Select

    End Sub

    ''' <summary>
    ''' This sets the help text for the number. Numbers without a case clear the panel.
    ''' </summary>
    Private Sub sDescrPnl(ByRef pNroParam As Short)

        Select Case pNroParam
            Case 1 'Data de Início da Validade dos Eventos de Tabela
                pnlMsg.Caption = "Preencher com a data de início de validade"
                pnlMsg.Caption = pnlMsg.Caption & " dos eventos de tabela gerados para este"
                pnlMsg.Caption = pnlMsg.Caption & " estabelecimento, utilizar o formato AAAA-MM para o preenchimento."

            Case 2 'Data de Início da Validade dos Eventos Periódicos
                pnlMsg.Caption = "Preencher com a data de início de validade"
                pnlMsg.Caption = pnlMsg.Caption & " dos eventos periódicos gerados para este"
                pnlMsg.Caption = pnlMsg.Caption & " estabelecimento, utilizar o formato AAAA-MM para o preenchimento."

            Case 3  'Data de Início da Validade dos Eventos de SST
                pnlMsg.Caption = "Preencher com a data de início de validade"
                pnlMsg.Caption = pnlMsg.Caption & " dos eventos de SST gerados para este"
                pnlMsg.Caption = pnlMsg.Caption & " estabelecimento, utilizar o formato AAAA-MM para o preenchimento."

            Case 10  'Classificação Tributária
                pnlMsg.Caption = "Preencher com o código correspondente à classificação"
                pnlMsg.Caption = pnlMsg.Caption & " tributária do contribuinte, conforme tabela 8"
                pnlMsg.Caption = pnlMsg.Caption & " do Manual do eSocial (2 caracteres). Ex. 01"

            Case 20  'Natureza Jurídica
                pnlMsg.Caption = "Preencher com o código da Natureza Jurídica do Contribuinte, conforme tabela 21. "
                pnlMsg.Caption = pnlMsg.Caption & "Validação: O preenchimento do campo é obrigatório e exclusivo para "
                pnlMsg.Caption = pnlMsg.Caption & "empregador PJ. Neste caso, deve ser um código existente na tabela 21 e "
                pnlMsg.Caption = pnlMsg.Caption & "compatível com a informação constante no CNPJ. Se {classtrib} = "
                pnlMsg.Caption = pnlMsg.Caption & "[85], o número da {natJurid} deve iniciar por 1 (exemplo: 1015, 1120, etc.)."

            Case 40  'Indicativo de Cooperativa
                pnlMsg.Caption = "Indicativo de Cooperativa (0-Não é Cooperativa, 1-Cooperativa de Trabalho,"
                pnlMsg.Caption = pnlMsg.Caption & " 2-Cooperativa de Produção, 3-Outras Cooperativas)."

            Case 50  'Indicativo de Construtora
                pnlMsg.Caption = "Indicativo de Construtora (0-Não é Construtora, 1-Empresa Construtora)."

            Case 140  'Isenção - Nro. Certificado
                pnlMsg.Caption = "Isenção - Número do Certificado."
                pnlMsg.Caption = pnlMsg.Caption & " Número do Certificado de Entidade Beneficente de Assistência"
                pnlMsg.Caption = pnlMsg.Caption & " Social, número da portaria de concessão do Certificado, ou, no"
                pnlMsg.Caption = pnlMsg.Caption & " caso de concessão através de Lei específica, o número da Lei."

            Case 150  'Isenção - Data de Emissão do Certificado/publicação da Lei.
                pnlMsg.Caption = "Isenção - Data de Emissão do Certificado/publicação da Lei, preencher no format dd/mm/aaaa."

            Case 160  'Isenção - Data Vencimento do Certificado, preencher no format dd/mm/aaaa.
                pnlMsg.Caption = "Isenção - Data Vencimento do Certificado, preencher no format dd/mm/aaaa."

            Case 170  'Isenção - Número do protocolo do pedido de renovação.
                pnlMsg.Caption = "Isenção - Número do protocolo do pedido de renovação."

            Case 180  'Isenção - Data do Protocolo de Renovação, preencher no format dd/mm/aaaa.
                pnlMsg.Caption = "Isenção - Data do Protocolo de Renovação, preencher no format dd/mm/aaaa."

            Case 190  'Isenção - Data Publicação Diário Oficial da União (DOU), preencher no format dd/mm/aaaa. 
                pnlMsg.Caption = "Isenção - Data Publicação no Diário Oficial da União (DOU), preencher no format dd/mm/aaaa."

            Case 200  'Isenção - Número da Página no Diário Oficial da União (DOU) referente à publicação do documento de concessão do certificado.
                pnlMsg.Caption = "Isenção - Número da Página no Diário Oficial da União (DOU)"
                pnlMsg.Caption = pnlMsg.Caption & " referente à publicação do documento de concessão do certificado."

            Case 210  'Contato - Nome do Contato na Empresa.
                pnlMsg.Caption = "Contato - Nome do Contato na Empresa."

            Case 220  'Contato - CPF do Contato na Empresa (Somente números, sem caracteres de edição).
                pnlMsg.Caption = "Contato - CPF do Contato na Empresa (Somente números, sem caracteres de edição)."

            Case 230  'Contato - Telefone do Contato na Empresa, com 3 dígitos para o DDD (Somente números, sem caracteres de edição). 
                pnlMsg.Caption = "Contato - Telefone do Contato na Empresa, com 3 dígitos para o DDD"
                pnlMsg.Caption = pnlMsg.Caption & " (Somente números, sem caracteres de edição)."

            Case 240  'Contato - Telefone Celular do Contato na Empresa. (Somente números, sem caracteres de edição). 
                pnlMsg.Caption = "Contato - Telefone Celular do Contato na Empresa."
                pnlMsg.Caption = pnlMsg.Caption & " (Somente números, sem caracteres de edição)."

            Case 260  'Contato - Endereço eletrônico do Contato na Empresa.
                pnlMsg.Caption = "Contato - Endereço eletrônico do Contato na Empresa."

            Case 420  'Resp.Remuneração Mensal - Nome do Responsável na Empresa.
                pnlMsg.Caption = "Resp.Remuneração Mensal - Nome do Responsável na Empresa."

            Case 430  'Resp.Remuneração Mensal - CPF do Responsável na Empresa (Somente números, sem caracteres de edição).
                pnlMsg.Caption = "Resp.Remuneração Mensal - CPF do Responsável na Empresa (Somente números, sem caracteres de edição)."

            Case 440  'Resp.Remuneração Mensal - Telefone do Responsável na Empresa, com 3 dígitos para o DDD (Somente números, sem caracteres de edição). 
                pnlMsg.Caption = "Resp.Remuneração Mensal - Telefone do Responsável na Empresa, com 3 dígitos para o DDD"
                pnlMsg.Caption = pnlMsg.Caption & " (Somente números, sem caracteres de edição)."

            Case 460  'Resp.Remuneração Mensal - Endereço eletrônico do Responsável na Empresa. 
                pnlMsg.Caption = "Resp.Remuneração Mensal - Endereço eletrônico do Responsável na Empresa."

            Case 470  'Subs.Contrib.Patronal - Indicativo de Substituição : (1-Contrib. Patronal substituída 2-Contribuição Patronal não substituída).
                pnlMsg.Caption = "Subs.Contrib.Patronal - Indicativo de Substituição: (1 - Contrib. Patronal substituída"
                pnlMsg.Caption = pnlMsg.Caption & " 2 - Contribuição Patronal não substituída)."

            Case 480  'Subs.Contrib.Patronal - Informar ZERO se Indicativo de Substituição = 1 . Caso contrário, preencher com o percentual correspondente a razão entre a receita de atividades não relacionadas nos artigos 7 e 8 da Lei 12.546/2011 e a receita bruta total. Preencher no formato 999.99.
                pnlMsg.Caption = "Subs.Contrib.Patronal - Informar ZERO se Indicativo de Substituição = 1. Caso contrário,"
                pnlMsg.Caption = pnlMsg.Caption & "preencher com o percentual correspondente a razão entre a"
                pnlMsg.Caption = pnlMsg.Caption & "receita de atividades não relacionadas nos artigos 7 e 8 da Lei"
                pnlMsg.Caption = pnlMsg.Caption & "12.546/2011 e a receita bruta total, preencher no formato 999.99."

            Case 490 'Indicativo da existência de acordo internacional para isenção de multa .Informe o conteúdo com 0-Sem Acordo 1-Com Acordo.
                pnlMsg.Caption = "Indicativo da existência de acordo internacional para isenção de multa."
                pnlMsg.Caption = pnlMsg.Caption & " Informe o conteúdo com 0-Sem Acordo 1-Com Acordo."

            Case 500  'Informe o fator a ser utilizado para cálculo da contribuição patronal do mês dos trabalhadores envolvidos na execução das atividades enquadradas no Anexo IV em conjunto com as dos Anexos I a III e V da Lei Complementar nº 123/2006. Informe no máximo com 1 inteiro e 2 decimais ex.: 2,54
                pnlMsg.Caption = "Informe o fator a ser utilizado para cálculo da contribuição"
                pnlMsg.Caption = pnlMsg.Caption & " patronal do mês dos trabalhadores envolvidos na execução das"
                pnlMsg.Caption = pnlMsg.Caption & " atividades enquadradas no Anexo IV em conjunto com as dos"
                pnlMsg.Caption = pnlMsg.Caption & " Anexos I a III e V da Lei Complementar nº 123/2006.."
                pnlMsg.Caption = pnlMsg.Caption & " Informe no máximo com 1 inteiro e 2 decimais ex.: 2,54"

            Case 510  'Informe o fator a ser utilizado para cálculo da contribuição patronal do décimo terceiro dos trabalhadores envolvidos na execução das atividades enquadradas no Anexo IV em conjunto com as dos Anexos I a III e V da Lei Complementar nº 123/2006.  Informe com 3 inteiros e 2 decimais ex.: 123,54
                pnlMsg.Caption = "Informe o fator a ser utilizado para cálculo da contribuição"
                pnlMsg.Caption = pnlMsg.Caption & " patronal do décimo terceiro dos trabalhadores envolvidos na"
                pnlMsg.Caption = pnlMsg.Caption & " execução das atividades enquadradas no Anexo IV em conjunto"
                pnlMsg.Caption = pnlMsg.Caption & " com as dos Anexos I a III e V da Lei Complementar nº"
                pnlMsg.Caption = pnlMsg.Caption & " 123/2006."
                pnlMsg.Caption = pnlMsg.Caption & " Informe com 3 inteiros e 2 decimais ex.: 123,54"

            Case 540  'Indicativo de Desoneração da Folha: 0 - Não Aplicável; 1 - Empresa enquadrada nos art. 7º a 9º da Lei 12.546/2011. Validação: Pode ser igual a [1] apenas se a classificação tributária for igual a [02,03,99]. Nos demais casos, deve ser igual a [0]. Valores Válidos: 0, 1.
                pnlMsg.Caption = "Indicativo de Desoneração da Folha: 0 - Não Aplicável; 1 - Empresa enquadrada nos art. 7º a 9º da Lei 12.546/2011. "
                pnlMsg.Caption = pnlMsg.Caption & "Validação: Pode ser igual a [1] apenas se a classificação tributária for igual a [02,03,99]. Nos demais casos, deve ser igual a [0]. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: 0, 1."

            Case 550  'Indica se houve opção pelo registro eletrônico de empregados: 0 - Não optou pelo registro eletrônico de empregados; 1 - Optou pelo registro eletrônico de empregados. Valores Válidos: 0, 1.
                pnlMsg.Caption = "Indica se houve opção pelo registro eletrônico de empregados: "
                pnlMsg.Caption = pnlMsg.Caption & "0 - Não optou pelo registro eletrônico de empregados; "
                pnlMsg.Caption = pnlMsg.Caption & "1 - Optou pelo registro eletrônico de empregados. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: 0, 1. "

            Case 580  'Indicativo da Situação da Pessoa Física: 0 - Situação Normal;1 - Encerramento de espólio; 2 - Saída do país em caráter permanente. Valores Válidos: 0, 1, 2
                pnlMsg.Caption = "Indicativo da Situação da Pessoa Física: "
                pnlMsg.Caption = pnlMsg.Caption & "0 - Situação Normal; 1 - Encerramento de espólio; "
                pnlMsg.Caption = pnlMsg.Caption & "2 - Saída do país em caráter permanente. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: 0, 1, 2 "

            Case 620 'Indicativo da Situação da Pessoa Jurídica: 0 - Situação Normal; 1 - Extinção; 2 - Fusão; 3 - Cisão; 4 - Incorporação. Valores Válidos: 0, 1, 2, 3, 4
                pnlMsg.Caption = "Indicativo da Situação da Pessoa Jurídica: 0 - Situação Normal; "
                pnlMsg.Caption = pnlMsg.Caption & "1 - Extinção; 2 - Fusão; 3 - Cisão; "
                pnlMsg.Caption = pnlMsg.Caption & "4 - Incorporação. Valores Válidos: 0, 1, 2, 3, 4 "

            Case 630 'Informe a identificação do ambiente: 1 - Produção, 2 - Produção restrita - dados reais, 3 - Testes Mitadex (não aceito pelo eSocial)
                ' vbCrLf puts each environment option on its own line of the 69-pixel-high panel.
                pnlMsg.Caption = "Informe a identificação do ambiente:" & vbCrLf
                pnlMsg.Caption = pnlMsg.Caption & " 1 - Produção" & vbCrLf
                pnlMsg.Caption = pnlMsg.Caption & " 2 - Produção restrita - dados reais" & vbCrLf
                pnlMsg.Caption = pnlMsg.Caption & " 3 - Testes Mitadex (não aceito pelo eSocial)"

            Case 640  'Rubrica informada pelo Segurado Especial em caso de contratação de contribuinde individual onde está informado a quantidade de dias trabalhados pelo contribuinte individual.
                pnlMsg.Caption = "Rubrica informada pelo Segurado Especial em caso de contratação de  "
                pnlMsg.Caption = pnlMsg.Caption & "contribuinde individual onde está informado a quantidade  "
                pnlMsg.Caption = pnlMsg.Caption & "de dias trabalhados pelo contribuinte individual."

            Case 650 'Informe neste parâmetro se os eventos de remuneração (S-1200 e S-1202) são gerados com base na ficha financeira original gerada pelo cálculo, ou com base no rateio por lotação ou gps que é utilizado para demonstrar as remunerações por local de trabalho quando necessário. Valores Válidos: 1-Ficha Financeira 2-Rateio.
                pnlMsg.Caption = "Informe neste parâmetro se os eventos de remuneração (S-1200 e S-1202) "
                pnlMsg.Caption = pnlMsg.Caption & "são gerados com base na ficha financeira original gerada pelo cálculo,  "
                pnlMsg.Caption = pnlMsg.Caption & "ou com base no rateio por lotação ou gps que é utilizado para demonstrar "
                pnlMsg.Caption = pnlMsg.Caption & "as remunerações por local de trabalho quando necessário. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: 1-Ficha Financeira 2-Rateio."

            Case 660  'Informe neste parâmetro o Tipo de inscrição do transmissor do evento  1-CNPJ, 2-CPF 
                pnlMsg.Caption = "Informe neste parâmetro o Tipo de inscrição do transmissor do evento "
                pnlMsg.Caption = pnlMsg.Caption & "1-CNPJ, 2-CPF "

            Case 670  'Informe neste parâmetro o número de inscrição do transmissor do evento, CPF ou CNPJ 
                pnlMsg.Caption = "Informe neste parâmetro o número de inscrição do transmissor do evento, CPF ou CNPJ "

            Case 680  'Indicativo de Entidade Educativa sem Fins Lucrativos: N - Não é entidade educativa sem fins lucrativos; S - É entidade educativa sem fins lucrativos.
                pnlMsg.Caption = "Indicativo de entidade educativa sem fins lucrativos que tenha por objetivo a "
                pnlMsg.Caption = pnlMsg.Caption & "assistência ao adolescente e à educação profissional (art. 430, inciso II, CLT):"
                pnlMsg.Caption = pnlMsg.Caption & "N - Não é entidade educativa sem fins lucrativos;"
                pnlMsg.Caption = pnlMsg.Caption & "S - É entidade educativa sem fins lucrativos."
                pnlMsg.Caption = pnlMsg.Caption & "Validação: O preenchimento é exclusivo e obrigatório para Pessoa Jurídica."
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: S, N"

            Case 690  'Indicativo de Empresa de Trabalho Temporário: N - Não é Empresa de Trabalho Temporário; S - Empresa de Trabalho Temporário. Valores Válidos: S,N.
                pnlMsg.Caption = "Indicativo de Empresa de Trabalho Temporário (Lei n° 6.019/1974), com "
                pnlMsg.Caption = pnlMsg.Caption & "registro no Ministério do Trabalho: "
                pnlMsg.Caption = pnlMsg.Caption & "N - Não é Empresa de Trabalho Temporário; "
                pnlMsg.Caption = pnlMsg.Caption & "S - Empresa de Trabalho Temporário."
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: S,N."

            Case 700   'Número do registro da Empresa de Trabalho Temporário no Ministério do Trabalho. Valores Válidos: Preenchimento obrigatório se {indEtt} = [S]. Não pode ser informado nos demais casos.
                pnlMsg.Caption = "Número do registro da Empresa de Trabalho Temporário no Ministério do"
                pnlMsg.Caption = pnlMsg.Caption & "Trabalho. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: Preenchimento obrigatório se {indEtt} = [S]. Não pode ser "
                pnlMsg.Caption = pnlMsg.Caption & "informado nos demais casos."

            Case 710  ' Sigla e nome do Ministério ou Lei que concedeu o Certificado

                pnlMsg.Caption = "Sigla e nome do Ministério ou Lei que concedeu o Certificado"

            Case 720 'Preencher com o número SIAFI - Sistema Integrado de Administração Finaceira, caso seja órgão público usuário do sistema.
                pnlMsg.Caption = "Preencher com o número SIAFI - Sistema Integrado de Administração "
                pnlMsg.Caption = pnlMsg.Caption & "Finaceira, caso seja órgão público usuário do sistema."


            Case 730 'Informar se o Órgão Público é o Ente Federativo Responsável - EFR ou se é uma unidade administrativa autônoma vinculado a um EFR; S - É EFR; N - Não é EFR. Validação: Essa informação é validada no cadastro do CNPJ na RFB. Valores Válidos: S, N.
                pnlMsg.Caption = "Informar se o Órgão Público é o Ente Federativo Responsável - EFR ou se é "
                pnlMsg.Caption = pnlMsg.Caption & "uma unidade administrativa autônoma vinculado a um EFR; "
                pnlMsg.Caption = pnlMsg.Caption & "S - É EFR; "
                pnlMsg.Caption = pnlMsg.Caption & "N - Não é EFR."
                pnlMsg.Caption = pnlMsg.Caption & "Validação: Essa informação é validada no cadastro do CNPJ na RFB. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: S, N."

            Case 740  'CNPJ do Ente Federativo Responsável - EFR Validação: Preenchimento obrigatório se {ideEFR} = [N]. Informação validada no cadastro do CNPJ da RFB.
                pnlMsg.Caption = "CNPJ do Ente Federativo Responsável - EFR "
                pnlMsg.Caption = pnlMsg.Caption & "Validação: Preenchimento obrigatório se {ideEFR} = [N]. Informação "
                pnlMsg.Caption = pnlMsg.Caption & "validada no cadastro do CNPJ da RFB."

            Case 750  'Nome do Ente Federativo ao qual o órgão está vinculado
                pnlMsg.Caption = "Nome do Ente Federativo ao qual o órgão está vinculado"

            Case 760 'Preencher com a sigla da Unidade da Federação Validação: Deve ser uma UF válida.
                pnlMsg.Caption = "Preencher com a sigla da Unidade da Federação "
                pnlMsg.Caption = pnlMsg.Caption & "Validação: Deve ser uma UF válida."

            Case 770  'Preencher com o código do município, conforme tabela do IBGE Validação: Se informado, deve ser um código existente na tabela do IBGE.
                pnlMsg.Caption = "Preencher com o código do município, conforme tabela do IBGE "
                pnlMsg.Caption = pnlMsg.Caption & "Validação: Se informado, deve ser um código existente na tabela do IBGE."

            Case 780   'Informar se o ente público possui Regime Próprio de Previdência Social - RPPS. S - Sim; N - Não. Valores Válidos: S, N
                pnlMsg.Caption = "Informar se o ente público possui Regime Próprio de Previdência Social - RPPS. "
                pnlMsg.Caption = pnlMsg.Caption & "S - Sim; "
                pnlMsg.Caption = pnlMsg.Caption & "N - Não. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: S, N"

            Case 790 'Preencher com o poder a que se refere o subteto: 1 - Executivo; 2 - Judiciário; 3 - Legislativo; 9 - Todos os poderes. Valores Válidos: 1, 2, 3, 9.
                pnlMsg.Caption = "Preencher com o poder a que se refere o subteto: "
                pnlMsg.Caption = pnlMsg.Caption & "1 - Executivo; "
                pnlMsg.Caption = pnlMsg.Caption & "2 - Judiciário; "
                pnlMsg.Caption = pnlMsg.Caption & "3 - Legislativo; "
                pnlMsg.Caption = pnlMsg.Caption & "9 - Todos os poderes. "
                pnlMsg.Caption = pnlMsg.Caption & "Valores Válidos: 1, 2, 3, 9."

            Case 800 'Preencher com o valor do subteto do Ente Federativo.
                pnlMsg.Caption = "Preencher com o valor do subteto do Ente Federativo."

            Case 810 'Preencher com a rubrica de quantidade de dias trabalhados no mês pelo trabalhador avulso no tomador de serviços identificado em {codLotacao}.
                pnlMsg.Caption = "Preencher com a rubrica de quantidade de dias trabalhados no mês pelo trabalhador avulso no tomador de serviços "
                pnlMsg.Caption = pnlMsg.Caption & "identificado em {codLotacao}. Cada dia, total ou parcial, em que o trabalhador "
                pnlMsg.Caption = pnlMsg.Caption & "tenha prestado serviços ao tomador deve ser considerado. Por exemplo, se num mesmo "
                pnlMsg.Caption = pnlMsg.Caption & "mês o trabalhador prestou serviços durante uma hora num dia e, em outro dia, "
                pnlMsg.Caption = pnlMsg.Caption & "durante mais uma hora, deve-se informar 2 dias. Validação: Informação obrigatória "
                pnlMsg.Caption = pnlMsg.Caption & "se {codLotacao} (campo anterior) possuir {tpLotacao} em S-1020 = [08, 09]. "
                pnlMsg.Caption = pnlMsg.Caption & "Se informado deve ser um número maior que zero."

            Case 900 'Exemplo: http://servidor/pasta da aplicação ou http://192.168.0.1/hsw/
                pnlMsg.Caption = "Exemplo: http://servidor/pasta da aplicação ou http://192.168.0.1/hsw/"
                pnlMsg.Caption = pnlMsg.Caption & vbCrLf
                pnlMsg.Caption = pnlMsg.Caption & vbCrLf
                pnlMsg.Caption = pnlMsg.Caption & ""

            Case Else
                pnlMsg.Caption = ""

        End Select

    End Sub

    ''' <summary>
    ''' When Status is False, only the pointer is restored and the value is left unchanged. Only
    ''' index 1, the process picker, writes into the value.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change

        If Not Status Then
            MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Select Case Indice
            Case 1
                txContParam.Text = CStr(PL1.Retorno2)
        End Select

    End Sub

    ''' <summary>
    ''' Any change after loading updates the toolbar through CR_SetBarra. lfLoading keeps the values
    ''' placed by Form_Load from doing so.
    ''' </summary>
    Private Sub txContParam_Change() Handles txContParam.Change
        If Not lfLoading Then
            CRTBAR1.CR_SetBarra("0001100") 'Ativa a Barra para gravar o Registro
        End If
    End Sub

    ''' <summary>
    ''' This runs on every keystroke and on every programmatic Text assignment. Widths are in twips:
    ''' at 15 twips per pixel, 8670 is the 578-pixel designer width. 8310 is 554 pixels, which
    ''' leaves room for the 24-pixel picker button at x 562.
    ''' </summary>
    Private Sub txNroParam_Change() Handles txNroParam.Change
        ' For 120 the value comes only from the process picker, so typing into the value and the
        ' name is blocked.
        If txNroParam.Text = "120" Then
            cmdPList(1).Visible = True
            txContParam.Width = 8310
            txContParam.Enabled = False
            txDenom.Enabled = False
        ElseIf txNroParam.Text = "110" Then
            cmdPList(1).Visible = False
            txContParam.Width = 8670
            txContParam.Enabled = False
            txDenom.Enabled = False
            txNroParam.Text = ""
            VB6Methods.MsgBox6("O parâmetro nº 110 FAP - Número do Processo é preenchido automáticamente", vbInformation, Nothing)
        Else
            cmdPList(1).Visible = False
            txContParam.Width = 8670
            txContParam.Enabled = True
            txDenom.Enabled = True
        End If
    End Sub

    Private Sub txNroParam_KeyPress(ByRef KeyAscii As Short) Handles txNroParam.KeyPress

        If KeyAscii = 13 Then
            ' Setting KeyAscii to 0 discards the Enter key so it is not added to the text.
            KeyAscii = 0

            ' Entering 110 closes the dialog as cancelled, so the caller gets P_CodRetorno 0.
            If txNroParam.Text = "110" Then
                cmdPList(1).Visible = False
                txContParam.Width = 8670
                txContParam.Enabled = False
                txDenom.Enabled = False
                txNroParam.Enabled = False
                VB6Methods.MsgBox6("O parâmetro nº 110 FAP - Número do Processo é preenchido automáticamente", vbInformation, Nothing)
                lfCancela = True
                Close()

            Else
                If VB6Methods.IsNumeric6(txNroParam.Text) Then
                    sDescrParam(Val(txNroParam.Text))
                    sDescrPnl(Val(txNroParam.Text))
                    ' SetFocus raises an error when txContParam is disabled, as it is for number
                    ' 120. The error is ignored and focus stays where it is.
                    On Error Resume Next
                    txContParam.SetFocus()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' This applies the same defaults as pressing Enter. Leaving the number field therefore
    ''' overwrites any typed name with the default for that number, or clears it when the number has
    ''' none.
    ''' </summary>
    Private Sub txNroParam_LostFocus() Handles txNroParam.LostFocus
        If VB6Methods.IsNumeric6(txNroParam.Text) Then
            sDescrParam(Val(txNroParam.Text))
            sDescrPnl(Val(txNroParam.Text))
            On Error Resume Next
            txContParam.SetFocus()
        End If
    End Sub

End Class
