' Shows eSocial S-1010 rubric records in a header grid and copies the selected record into the
' detail fields. sMontaGrid writes the titles of 159 columns (0 to 158). A single click reads the
' key columns of the selected row, loads the full record into the shared oEsoS1010 object through
' MontaSet, and fills the txCampo and txeCampo boxes from it. A double click passes the row's
' event id to the summary form and unlocks fields, while a list click clears the fields and runs
' the search. Toolbar state strings and the iExclGeracao flag are set by each handler, so the
' order of clicks decides the toolbar state.
Option Strict Off
Option Explicit On

Imports CR77Layout.o77Layout
Imports DraneRio.f77ESOSC7003PainelComunicacao
Imports DraneRio.o77Esocial
Imports DraneRio.f77LoteFechado
Imports DraneRio.ModuloDraneRio

Partial Friend Class f77ESOS1010TabRubricas
    Inherits VBLibrary.VB6Form

''' <summary>
''' Cleared on unload so a reopened form starts with an empty event id.
''' </summary>
Dim midEvento As String = ""

''' <summary>
''' One shared record object; GridHeader_Click writes its key properties and calls MontaSet, so its
''' fields always hold the last record loaded and are overwritten on every click.
''' </summary>
Dim oEsoS1010 As New o77ESOS1010Rubrica
Dim lsUsrPrivInd As String = ""

Dim sTipoEmpresa As String = ""
''' <summary>
''' Created with the form and set to Nothing in Form_Unload.
''' </summary>
Dim oEmp As New CREmpMgr80.CRGerenciadorEmpresas
Dim oParFil As New o77ParametroFilialEsocial
Dim oFilial As New o76Filial

Dim HdescRubrica As String = ""
Dim HindProvDesc As String = ""
Dim HrepDSR As String = ""
Dim HrepDecTerceiro As String = ""
Dim HrepFerias As String = ""
Dim HrepRescisao As String = ""

''' <summary>
''' The CP groups run from 0 to 15, which is 16 slots, and the IRRF, FGTS and SIND groups each run
''' from 0 to 9, which is 10 slots; these counts match the CP A–P and A–J column blocks titled in
''' sMontaGrid.
''' </summary>
Dim HtpProcessoCP0 As String = ""
Dim HnrProcessoCP0 As String = ""
Dim HcodSuspCP0 As String = ""
Dim HtpProcessoCP1 As String = ""
Dim HnrProcessoCP1 As String = ""
Dim HcodSuspCP1 As String = ""
Dim HtpProcessoCP2 As String = ""
Dim HnrProcessoCP2 As String = ""
Dim HcodSuspCP2 As String = ""
Dim HtpProcessoCP3 As String = ""
Dim HnrProcessoCP3 As String = ""
Dim HcodSuspCP3 As String = ""
Dim HtpProcessoCP4 As String = ""
Dim HnrProcessoCP4 As String = ""
Dim HcodSuspCP4 As String = ""
Dim HtpProcessoCP5 As String = ""
Dim HnrProcessoCP5 As String = ""
Dim HcodSuspCP5 As String = ""
Dim HtpProcessoCP6 As String = ""
Dim HnrProcessoCP6 As String = ""
Dim HcodSuspCP6 As String = ""
Dim HtpProcessoCP7 As String = ""
Dim HnrProcessoCP7 As String = ""
Dim HcodSuspCP7 As String = ""
Dim HtpProcessoCP8 As String = ""
Dim HnrProcessoCP8 As String = ""
Dim HcodSuspCP8 As String = ""
Dim HtpProcessoCP9 As String = ""
Dim HnrProcessoCP9 As String = ""
Dim HcodSuspCP9 As String = ""
Dim HtpProcessoCP10 As String = ""
Dim HnrProcessoCP10 As String = ""
Dim HcodSuspCP10 As String = ""
Dim HtpProcessoCP11 As String = ""
Dim HnrProcessoCP11 As String = ""
Dim HcodSuspCP11 As String = ""
Dim HtpProcessoCP12 As String = ""
Dim HnrProcessoCP12 As String = ""
Dim HcodSuspCP12 As String = ""
Dim HtpProcessoCP13 As String = ""
Dim HnrProcessoCP13 As String = ""
Dim HcodSuspCP13 As String = ""
Dim HtpProcessoCP14 As String = ""
Dim HnrProcessoCP14 As String = ""
Dim HcodSuspCP14 As String = ""
Dim HtpProcessoCP15 As String = ""
Dim HnrProcessoCP15 As String = ""
Dim HcodSuspCP15 As String = ""

Dim HnrProcessoIRRF0 As String = ""
Dim HcodSuspIRRF0 As String = ""
Dim HnrProcessoIRRF1 As String = ""
Dim HcodSuspIRRF1 As String = ""
Dim HnrProcessoIRRF2 As String = ""
Dim HcodSuspIRRF2 As String = ""
Dim HnrProcessoIRRF3 As String = ""
Dim HcodSuspIRRF3 As String = ""
Dim HnrProcessoIRRF4 As String = ""
Dim HcodSuspIRRF4 As String = ""
Dim HnrProcessoIRRF5 As String = ""
Dim HcodSuspIRRF5 As String = ""
Dim HnrProcessoIRRF6 As String = ""
Dim HcodSuspIRRF6 As String = ""
Dim HnrProcessoIRRF7 As String = ""
Dim HcodSuspIRRF7 As String = ""
Dim HnrProcessoIRRF8 As String = ""
Dim HcodSuspIRRF8 As String = ""
Dim HnrProcessoIRRF9 As String = ""
Dim HcodSuspIRRF9 As String = ""

Dim HnrProcessoFGTS0 As String = ""
Dim HcodSuspFGTS0 As String = ""
Dim HnrProcessoFGTS1 As String = ""
Dim HcodSuspFGTS1 As String = ""
Dim HnrProcessoFGTS2 As String = ""
Dim HcodSuspFGTS2 As String = ""
Dim HnrProcessoFGTS3 As String = ""
Dim HcodSuspFGTS3 As String = ""
Dim HnrProcessoFGTS4 As String = ""
Dim HcodSuspFGTS4 As String = ""
Dim HnrProcessoFGTS5 As String = ""
Dim HcodSuspFGTS5 As String = ""
Dim HnrProcessoFGTS6 As String = ""
Dim HcodSuspFGTS6 As String = ""
Dim HnrProcessoFGTS7 As String = ""
Dim HcodSuspFGTS7 As String = ""
Dim HnrProcessoFGTS8 As String = ""
Dim HcodSuspFGTS8 As String = ""
Dim HnrProcessoFGTS9 As String = ""
Dim HcodSuspFGTS9 As String = ""

Dim HnrProcessoSIND0 As String = ""
Dim HcodSuspSIND0 As String = ""
Dim HnrProcessoSIND1 As String = ""
Dim HcodSuspSIND1 As String = ""
Dim HnrProcessoSIND2 As String = ""
Dim HcodSuspSIND2 As String = ""
Dim HnrProcessoSIND3 As String = ""
Dim HcodSuspSIND3 As String = ""
Dim HnrProcessoSIND4 As String = ""
Dim HcodSuspSIND4 As String = ""
Dim HnrProcessoSIND5 As String = ""
Dim HcodSuspSIND5 As String = ""
Dim HnrProcessoSIND6 As String = ""
Dim HcodSuspSIND6 As String = ""
Dim HnrProcessoSIND7 As String = ""
Dim HcodSuspSIND7 As String = ""
Dim HnrProcessoSIND8 As String = ""
Dim HcodSuspSIND8 As String = ""
Dim HnrProcessoSIND9 As String = ""
Dim HcodSuspSIND9 As String = ""
Dim HObservacao As String = ""

Private Sub GridHeader_Click() Handles GridHeader.Click
    ' -- Pesquisa evento para carregar detalhes do mesmo

    On Error GoTo TrataErro
    ' Stays empty when indProvDesc is not 1 to 4, so txCampo(14) is then shown blank.
    Dim sIndProvDesc As String = ""

    With GridHeader
        ' Tests the selected row (RowSel), not the current Row; an empty date cell means a blank
        ' row, and the toolbar's first button is pressed instead of loading.
        If GridHeader.TextMatrix(GridHeader.RowSel, 0) = "" Then
            GridHeader.Col = 0
            Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBPrimeiro)
            ' This Exit Sub leaves before TrataFim, so the mouse pointer is not reset on this
            ' path.
            Exit Sub
        Else
            With oEsoS1010
                ' Columns 0, 1, 2, 3, 5 and 7 form the lookup key; the CShort conversions raise an
                ' error on text that is not numeric, and the error jumps to TrataErro.
                .DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 0)
                .HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
                .CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 2)
                .NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 3))
                .CodRubrica = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 5))
                .Operacao = GridHeader.TextMatrix(GridHeader.RowSel, 7)

                ' TotalSet is cleared before MontaSet runs with the keys set above.
                .TotalSet = False
                .MontaSet()

                ' With a nonzero Retorno the handler ends without touching the text boxes, so they
                ' keep the previous record's values.
                If .Retorno <> 0 Then
                    Exit Sub
                End If

                ' Turns the one-character code into a "code-label" text, for example "2" becomes
                ' "2-Desconto".
                If .indProvDesc = "1" Then
                    sIndProvDesc = "1-Vencimento"
                ElseIf .indProvDesc = "2" Then
                    sIndProvDesc = "2-Desconto"
                ElseIf .indProvDesc = "3" Then
                    sIndProvDesc = "3-Informativa"
                ElseIf .indProvDesc = "4" Then
                    sIndProvDesc = "4-Informativa dedutora"
                End If

                txCampo(0).Text = .DataGeracao
                txCampo(1).Text = .HoraGeracao
                txCampo(2).Text = .CodEmpresa
                txCampo(3).Text = .NroFilial
                ' The branch name comes from the module object using the company code and branch
                ' number just loaded, not from grid column 4.
                txCampo(4).Text = oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial)
                txCampo(5).Text = .Operacao
                txCampo(6).Text = .IndExportacao
                txCampo(7).Text = .Exportado
                txCampo(8).Text = .Evento

                ' Only 1 maps to "1-CNPJ"; any other value, including 0, shows "2-CPF", while
                ' txCampo(10) receives the raw number.
                If .tpInscricao = 1 Then
                    txCampo(9).Text = "1-CNPJ"
                Else
                    txCampo(9).Text = "2-CPF"
                End If

                txCampo(10).Text = .tpInscricao
                txCampo(11).Text = .nrInscricao
                txCampo(12).Text = .CodRubrica
                txCampo(13).Text = .descRubrica
                txCampo(14).Text = sIndProvDesc

                ' txeCampo index order differs from the control names: index 0 is txeCampo_002 and
                ' index 2 is txeCampo_000.
                txeCampo(0).Text = .dtIniValidade
                txeCampo(1).Text = .dtFimValidade
                txeCampo(2).Text = .dtIniNovaValidadeAlt
                txeCampo(3).Text = .dtFimNovaValidadeAlt

                txCampo(15).Text = .nroRecibo

                For i As Short = 1 To 28
                    If .codIncidCP = vtESINSS(i).CodIncid Then
                        Dim rESINSS As TD_ESINSS = vtESINSS(i)
                        Exit For
                    End If
                Next

                For i As Short = 1 To 46
                    If .codIncidIRRF = vtESIRRF(i).CodIncid Then
                        Dim rESIRRF As TD_ESIRRF = vtESIRRF(i)
                        Exit For
                    End If
                Next

                For i As Short = 1 To 5
                    If .codIncidFGTS = vtESFGTS(i).CodIncid Then
                        Dim rESFGTS As TD_ESFGTS = vtESFGTS(i)
                        Exit For
                    End If
                Next

                For i As Short = 1 To 4
                    If .codIncidSIND = vtESSIND(i).CodIncid Then
                        Dim rESSIND As TD_ESSIND = vtESSIND(i)
                        Exit For
                    End If
                Next

            End With

            ' Sets the toolbar's button state string once a record has loaded without error.
            Call CRTBAR1.CR_SetBarra("2122200")

        End If
    End With

' Common exit: the pointer is restored here after success or after an error.
TrataFim:

    MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    Exit Sub

TrataErro:
    ' Shows the error number and text through the error object, then resumes at TrataFim so the
    ' handler always leaves through the pointer reset.
    X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
    Resume TrataFim

End Sub

Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
    ' -- Se linha nao tiver dados, passa os dados pela Toolbar

    With GridHeader
        ' Unlike the single click, this reads the current Row through Col and Text, so the cell
        ' tested is column 0 of the row under the cursor.
        .Col = 0
        If Trim(.Text) = "" Then
            Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crTBPrimeiro)
            Exit Sub
        Else
            ' Column 11 holds the event id; the column is moved to read it and is moved back to 0
            ' before the form is shown.
            .Col = 11
            ' The id is set on the summary form before Show, so that form already has it when it
            ' opens.
            My.Forms.f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
            .Col = 0
            My.Forms.f77ESOPainelComunicacaoResumo.Show(0, Nothing)
        End If
    End With
    ' Reached only when the row had data; it unlocks the editable fields, marks the toolbar state
    ' and clears iExclGeracao, which lstLista_Click sets to True.
    sBloqueiaCampos(False)
    Call CRTBAR1.CR_SetBarra("2211100")
    iExclGeracao = False

End Sub

Private Sub lstLista_Click() Handles lstLista.Click

    ' Clearing comes first so no values from the earlier record stay if the search finds nothing.
    sLimpaCampos()
    cmdExportacao.Enabled = False
    ' With an empty list the search, toolbar change and flag update are all skipped, leaving the
    ' fields blank and export disabled.
    If lstLista.ListCount > 0 Then
        Call CmdBusca_Click()
        Call CRTBAR1.CR_SetBarra("2212200")
        iExclGeracao = True
    End If

End Sub

Private Sub txeCompet_Change() Handles txeCompet.Change
    ' Runs on every change of the masked box, so each edit reloads the list.
    Call sCarregaLista()
End Sub

Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus

    With txeCompet
        ' Selects the first seven characters so typing replaces the whole competence value.
        .SelStart = 0
        .SelLength = 7
    End With

End Sub

''' <summary>
''' True locks the fields and False unlocks them; the date boxes use Enabled instead of Locked, so
''' they follow the opposite of pTipo.
''' </summary>
Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)

    Dim iCont As Short

    ' Covers indexes 0 to 14 only; txCampo(15) keeps whatever Locked state it had.
    For iCont = 0 To 14
        txCampo(iCont).Locked = pTipo
    Next

    For iCont = 0 To txeCampo.Count - 1
        txeCampo(iCont).Enabled = Not pTipo
    Next

    ' These ten stay locked whatever pTipo is, so with False only txCampo 5, 6, 7, 9 and 14 plus
    ' the date boxes become editable.
    txCampo(0).Locked = True
    txCampo(1).Locked = True
    txCampo(2).Locked = True
    txCampo(3).Locked = True
    txCampo(4).Locked = True
    txCampo(8).Locked = True
    txCampo(10).Locked = True
    txCampo(11).Locked = True
    txCampo(12).Locked = True
    txCampo(13).Locked = True

End Sub

Sub sDefineTamCampo()

    '-- Força conteudo escolha
    txCampo(5).MaxLength = 1
    ' A one-character limit on 5, 6, 7 and 10 limits those boxes to a single code character.
    txCampo(6).MaxLength = 1
    txCampo(7).MaxLength = 1
    txCampo(10).MaxLength = 1

    txCampo(11).MaxLength = 14
    ' A MaxLength of 0 on a VB6 text box means no length limit, so 12, 13 and 14 accept any
    ' length.
    txCampo(12).MaxLength = 0
    txCampo(13).MaxLength = 0
    txCampo(14).MaxLength = 0
    ' The receipt number box in txCampo(15) accepts up to 40 characters.
    txCampo(15).MaxLength = 40

End Sub

Private Sub sLimpaCampos()

    Dim iCont As Short

    ' Unlike sBloqueiaCampos, this walks the whole array, so txCampo(15), the receipt number, is
    ' cleared too.
    For iCont = 0 To txCampo.Count - 1
        txCampo(iCont).Text = ""
    Next

    For iCont = 0 To txeCampo.Count - 1
        txeCampo(iCont).Text = ""
    Next

    ' optAlteracao(0) is the control optAlteracao_001, because of the array order built in
    ' InitializeComponents.
    optAlteracao(0).Value = True

End Sub


''' <summary>
''' Writes the title row only and leaves rows 1 onward blank; the grid's column count must already
''' reach index 158, since this code never sets Cols.
''' </summary>
Public Sub sMontaGrid()
    With GridHeader
        .Clear()
        ' The row count follows the control height, for example a Height of 4600 gives 4600 / 230
        ' = 20 rows; CInt rounds halves to even, so 4715 (20.5) also gives 20.
        .Rows = CInt(.Height / 230)
        .Row = 0
        .Col = 0
        .Text = "Data"
        .Col = 1
        .Text = "Hora"
        .Col = 2
        .Text = "Cód.Emp."
        .Col = 3
        .Text = "Nro.Filial"
        .Col = 4
        .Text = "Nome Filial"
        .Col = 5
        .Text = "Cód.Rubrica"
        .Col = 6
        .Text = "Descrição Rubrica"
        .Col = 7
        .Text = "Operação"
        .Col = 8
        .Text = "Selec."
        .Col = 9
        .Text = "Exportado"
        .Col = 10
        .Text = "Evento"
        .Col = 11
        .Text = "Id.Evento"
        .Col = 12
        .Text = "Id.Ambiente"
        .Col = 13
        .Text = "Proc.Emissão"
        .Col = 14
        .Text = "Versão Proc.Emissão"
        .Col = 15
        .Text = "Tp.Inscr."
        .Col = 16
        .Text = "Nr.Inscrição"
        .Col = 17
        .Text = "Início Validade"
        .Col = 18
        .Text = "Fim Validade"
        .Col = 19
        .Text = "Natureza Rubrica"
        .Col = 20
        .Text = "Tipo Rubrica"
        .Col = 21
        .Text = "Inc.Prev.Social"
        .Col = 22
        .Text = "Inc. IRRF"
        .Col = 23
        .Text = "Inc. FGTS"
        .Col = 24
        .Text = "Inc. Contr.Sindical"
        .Col = 25
        ' Columns 25 to 29 get empty titles, and so does each second column of the FGTS and SIND
        ' pairs and column 156.
        .Text = ""
        .Col = 26
        .Text = ""
        .Col = 27
        .Text = ""
        .Col = 28
        .Text = ""
        .Col = 29
        .Text = ""
        .Col = 30
        ' Each of the 16 CP blocks, A to P, takes four columns, so block A starts at 30 and block
        ' P at 90; columns 94 to 153 then hold 10 IRRF, FGTS and SIND pairs each.
        .Text = "Tipo Proc.CP A"
        .Col = 31
        .Text = "Nro.Proc. CP A"
        .Col = 32
        .Text = "Ext.Dec.CP A"
        .Col = 33
        .Text = "Código Susp. CP A"

        .Col = 34
        .Text = "Tipo Proc.CP B"
        .Col = 35
        .Text = "Nro.Proc. CP B"
        .Col = 36
        .Text = "Ext.Dec.CP B"
        .Col = 37
        .Text = "Código Susp. CP B"

        .Col = 38
        .Text = "Tipo Proc.CP C"
        .Col = 39
        .Text = "Nro.Proc. CP C"
        .Col = 40
        .Text = "Ext.Dec.CP C"
        .Col = 41
        .Text = "Código Susp. CP C"

        .Col = 42
        .Text = "Tipo Proc.CP D"
        .Col = 43
        .Text = "Nro.Proc. CP D"
        .Col = 44
        .Text = "Ext.Dec.CP D"
        .Col = 45
        .Text = "Código Susp. CP D"

        .Col = 46
        .Text = "Tipo Proc.CP E"
        .Col = 47
        .Text = "Nro.Proc. CP E"
        .Col = 48
        .Text = "Ext.Dec.CP E"
        .Col = 49
        .Text = "Código Susp. CP E"

        .Col = 50
        .Text = "Tipo Proc.CP F"
        .Col = 51
        .Text = "Nro.Proc. CP F"
        .Col = 52
        .Text = "Ext.Dec.CP F"
        .Col = 53
        .Text = "Código Susp. CP F"

        .Col = 54
        .Text = "Tipo Proc.CP G"
        .Col = 55
        .Text = "Nro.Proc. CP G"
        .Col = 56
        .Text = "Ext.Dec.CP G"
        .Col = 57
        .Text = "Código Susp. CP G"

        .Col = 58
        .Text = "Tipo Proc.CP H"
        .Col = 59
        .Text = "Nro.Proc. CP H"
        .Col = 60
        .Text = "Ext.Dec.CP H"
        .Col = 61
        .Text = "Código Susp. CP H"

        .Col = 62
        .Text = "Tipo Proc.CP I"
        .Col = 63
        .Text = "Nro.Proc. CP I"
        .Col = 64
        .Text = "Ext.Dec.CP I"
        .Col = 65
        .Text = "Código Susp. CP I"

        .Col = 66
        .Text = "Tipo Proc.CP J"
        .Col = 67
        .Text = "Nro.Proc. CP J"
        .Col = 68
        .Text = "Ext.Dec.CP J"
        .Col = 69
        .Text = "Código Susp. CP J"

        .Col = 70
        .Text = "Tipo Proc.CP K"
        .Col = 71
        .Text = "Nro.Proc. CP K"
        .Col = 72
        .Text = "Ext.Dec.CP K"
        .Col = 73
        .Text = "Código Susp. CP K"

        .Col = 74
        .Text = "Tipo Proc.CP L"
        .Col = 75
        .Text = "Nro.Proc. CP L"
        .Col = 76
        .Text = "Ext.Dec.CP L"
        .Col = 77
        .Text = "Código Susp. CP L"

        .Col = 78
        .Text = "Tipo Proc.CP M"
        .Col = 79
        .Text = "Nro.Proc. CP M"
        .Col = 80
        .Text = "Ext.Dec.CP M"
        .Col = 81
        .Text = "Código Susp. CP M"

        .Col = 82
        .Text = "Tipo Proc.CP N"
        .Col = 83
        .Text = "Nro.Proc. CP N"
        .Col = 84
        .Text = "Ext.Dec.CP N"
        .Col = 85
        .Text = "Código Susp. CP N"

        .Col = 86
        .Text = "Tipo Proc.CP O"
        .Col = 87
        .Text = "Nro.Proc. CP O"
        .Col = 88
        .Text = "Ext.Dec.CP O"
        .Col = 89
        .Text = "Código Susp. CP O"

        .Col = 90
        .Text = "Tipo Proc.CP P"
        .Col = 91
        .Text = "Nro.Proc. CP P"
        .Col = 92
        .Text = "Ext.Dec.CP P"
        .Col = 93
        .Text = "Código Susp. CP P"

        .Col = 94
        .Text = "Nro.Proc. IRRF A"
        .Col = 95
        .Text = "Código Susp. IRRF A"
        .Col = 96
        .Text = "Nro.Proc. IRRF B"
        .Col = 97
        .Text = "Código Susp. IRRF B"
        .Col = 98
        .Text = "Nro.Proc. IRRF C"
        .Col = 99
        .Text = "Código Susp. IRRF C"
        .Col = 100
        .Text = "Nro.Proc. IRRF D"
        .Col = 101
        .Text = "Código Susp. IRRF D"
        .Col = 102
        .Text = "Nro.Proc. IRRF E"
        .Col = 103
        .Text = "Código Susp. IRRF E"
        .Col = 104
        .Text = "Nro.Proc. IRRF F"
        .Col = 105
        .Text = "Código Susp. IRRF F"
        .Col = 106
        .Text = "Nro.Proc. IRRF G"
        .Col = 107
        .Text = "Código Susp. IRRF G"
        .Col = 108
        .Text = "Nro.Proc. IRRF H"
        .Col = 109
        .Text = "Código Susp. IRRF H"
        .Col = 110
        .Text = "Nro.Proc. IRRF I"
        .Col = 111
        .Text = "Código Susp. IRRF I"
        .Col = 112
        .Text = "Nro.Proc. IRRF J"
        .Col = 113
        .Text = "Código Susp. IRRF J"

        .Col = 114
        .Text = "Nro.Proc. FGTS A"
        .Col = 115
        .Text = ""
        .Col = 116
        .Text = "Nro.Proc. FGTS B"
        .Col = 117
        .Text = ""
        .Col = 118
        .Text = "Nro.Proc. FGTS C"
        .Col = 119
        .Text = ""
        .Col = 120
        .Text = "Nro.Proc. FGTS D"
        .Col = 121
        .Text = ""
        .Col = 122
        .Text = "Nro.Proc. FGTS E"
        .Col = 123
        .Text = ""
        .Col = 124
        .Text = "Nro.Proc. FGTS F"
        .Col = 125
        .Text = ""
        .Col = 126
        .Text = "Nro.Proc. FGTS G"
        .Col = 127
        .Text = ""
        .Col = 128
        .Text = "Nro.Proc. FGTS H"
        .Col = 129
        .Text = ""
        .Col = 130
        .Text = "Nro.Proc. FGTS I"
        .Col = 131
        .Text = ""
        .Col = 132
        .Text = "Nro.Proc. FGTS J"
        .Col = 133
        .Text = ""

        .Col = 134
        .Text = "Nro.Proc. SIND A"
        .Col = 135
        .Text = ""
        .Col = 136
        .Text = "Nro.Proc. SIND B"
        .Col = 137
        .Text = ""
        .Col = 138
        .Text = "Nro.Proc. SIND C"
        .Col = 139
        .Text = ""
        .Col = 140
        .Text = "Nro.Proc. SIND D"
        .Col = 141
        .Text = ""
        .Col = 142
        .Text = "Nro.Proc. SIND E"
        .Col = 143
        .Text = ""
        .Col = 144
        .Text = "Nro.Proc. SIND F"
        .Col = 145
        .Text = ""
        .Col = 146
        .Text = "Nro.Proc. SIND G"
        .Col = 147
        .Text = ""
        .Col = 148
        .Text = "Nro.Proc. SIND H"
        .Col = 149
        .Text = ""
        .Col = 150
        .Text = "Nro.Proc. SIND I"
        .Col = 151
        .Text = ""
        .Col = 152
        .Text = "Nro.Proc. SIND J"
        .Col = 153
        .Text = ""

        ' Columns 154 and 155 carry the changed validity dates, matching txeCampo(2) and
        ' txeCampo(3) in the detail view.
        .Col = 154
        .Text = "Alt.In.Validade"
        .Col = 155
        .Text = "Alt.Fim Validade"

        .Col = 156
        .Text = ""
        .Col = 157
        .Text = "Observações"
        .Col = 158
        .Text = "Nro. Recibo (Protocolo)"

    End With

End Sub


Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    midEvento = ""
    ' After this the company manager field is Nothing.
    oEmp = Nothing
End Sub

Private Sub Label80_Click() Handles Label80.Click

End Sub

Private Sub txcampo_007_Change() Handles txcampo_007.Change

End Sub

<System.Diagnostics.DebuggerNonUserCode()>
Public Sub New()
    ' Base construction runs first; InitializeComponents then builds the control arrays, whose
    ' indexes do not follow the control names: txCampo(0) is txcampo_012, txCampo(4) is
    ' txcampo_007, and txCampo(15) is txcampo_000.
    MyBase.New()
    InitializeComponents()
End Sub

<System.Diagnostics.DebuggerNonUserCode()>
Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    Me.InitializeComponent()
    Me.txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {Me.txcampo_012, Me.txcampo_013, Me.txcampo_014, Me.txcampo_015, Me.txcampo_007, Me.txcampo_006, Me.txcampo_005, Me.txcampo_004, Me.txcampo_010, Me.txcampo_011, Me.txcampo_009, Me.txcampo_008, Me.txcampo_003, Me.txcampo_002, Me.txcampo_001, Me.txcampo_000})
    Me.optAlteracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.optAlteracao_001, Me.optAlteracao_000})
    Me.txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {Me.txeCampo_002, Me.txeCampo_003, Me.txeCampo_000, Me.txeCampo_001})
    Me.Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Me.Label1_008, Me.Label1_007, Me.Label1_000})
    MyBase.ObjectIsInitializing = False
End Sub

'Form overrides dispose to clean up the component list.
<System.Diagnostics.DebuggerNonUserCode()>
Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' The Finally block makes sure the base Dispose runs even if disposing the component list
    ' throws.
    Try
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
    Finally
        MyBase.Dispose(disposing)
    End Try
End Sub

'Required by the Windows Form Designer

End Class
