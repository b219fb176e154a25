' Prints a report of exported S-1210 payment events for the company, the competence typed on the
' form and the current environment. For the first two options, sImprime first walks the events
' grouped by worker with the newest first. It resets UltEvtCompet on each worker's rows to 0, then
' sets the newest row to 2 when it has a return receipt and to 1 when it does not. The report then
' filters on that flag. The individual option skips this pass and filters on the CPF chosen
' through CRMATR1, whose response sets sCodCPF and selects option 2.
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary.MSMask
Imports VBLibrary.VBRUN
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77ESOS1210Impressao
    Inherits VB6Form
    ''' <summary>
    ''' Created in Form_Load, so sImprime depends on the form having loaded first.
    ''' </summary>
    Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios
    '
    Dim sCodCPF As String = "" 'DFSS001157
    '
Private Sub sImprime()
  On Error GoTo L2
  '
  Dim rs As ADODB.Recordset
  Dim sSQL As String
  Dim dIncProg As Double
  Dim sCPF As String
  Dim sEmpresa As String
  Dim sFormula As String
  Dim sCritica As String = ""
  '
  If oModObj.CR_f77ExisteColunaTabela("ESO_S1210_PAGTO_REND_TRAB", "UltEvtCompet") = False Then
    Call MsgBox6("Para utilizar esta funcionalidade, por favor, execute o serviço de atualização 766", vbCritical, "Crítica")
    Exit Sub
  End If
    '
    If VB.Right(txeCompet.ClipText, 2).ToString <> "13" And oLib.CR_fValidaCompetencia(txeCompet.ClipText) Then
        oErr.CR_Msg(535, vbCritical, "Crítica")
        txeCompet.SetFocus()
        Exit Sub
  End If
  '
  Me.MousePointer = 11
  '
  If Me.optOpc(2).Value = False Then
   
    With oProgresso
        .CR_iAtivaGlobal = False
        .CR_iPermiteInterromper = False
        .CR_iTituloJanela = "Relatórios Pagamentos Trabalhador"
        .CR_iTituloProcesso = "Processando..."
    End With
    '
    sSQL = "SELECT COUNT(cpfTrab) AS TtCpf FROM ESO_S1210_PAGTO_REND_TRAB"
    sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
    sSQL = sSQL & " AND Competencia = " & Me.txeCompet.ClipText
    sSQL = sSQL & " AND Exportado = '" & "S" & "'"
    sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial 'DFSS001157
    rs = HSIS.BDConexao.Execute(sSQL, , 0)
    If rs.EOF() = True Then
      GoTo L1
    End If
    '
    If rs.Fields("TtCpf").Value = 0 Then
      Call MsgBox6("Competência sem eventos!", vbCritical, "crítica")
      oProgresso.CR_Termina()
      GoTo L1
    End If
    '
    dIncProg = (100 / rs.Fields("TtCpf").Value)
    '
    sSQL = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB"
    sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
    sSQL = sSQL & " AND Competencia = " & Me.txeCompet.ClipText
    sSQL = sSQL & " AND Exportado = '" & "S" & "'"
    sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial 'DFSS001157
    ' Newest events come first within each CPF, so the first row of each group is that worker's
    ' latest event.
    sSQL = sSQL & " ORDER BY cpfTrab ASC, DataGeracao DESC, HoraGeracao DESC"
    rs = HSIS.BDConexao.Execute(sSQL, , 0)
    Dim _Pos As Integer = 0
    sCPF = ""
    Do While rs.EOF = False
      ' Only the first row of each CPF group changes flags; the rows after it are counted for
      ' progress and then skipped.
      If rs.Fields("cpfTrab").Value <> sCPF Then
        ' Clears the flag on every row of this worker in the competence and environment, whatever
        ' its Exportado value, so only the row set next keeps a nonzero mark.
        sSQL = "UPDATE ESO_S1210_PAGTO_REND_TRAB SET "
        sSQL = sSQL & "UltEvtCompet = 0"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodEmpresa ='" & Replace(rs.Fields("CodEmpresa").Value & "", "'", "''") & "'"
        sSQL = sSQL & " AND Competencia = " & rs.Fields("Competencia").Value
        sSQL = sSQL & " AND cpfTrab ='" & Replace(rs.Fields("cpfTrab").Value & "", "'", "''") & "'"
        sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial 'DFSS001157
        HSIS.BDConexao.Execute(sSQL)
        ' The newest row is found again by its generation date and time plus the key columns, then
        ' gets 2 if it has a non-blank receipt number and 1 if it does not.
        If Not IsNull6(rs.Fields("nrReciboRetorno").Value) AndAlso Trim(rs.Fields("nrReciboRetorno").Value) <> "" Then
          sSQL = "UPDATE ESO_S1210_PAGTO_REND_TRAB SET "
          sSQL = sSQL & "UltEvtCompet = 2"
          sSQL = sSQL & " WHERE "
          sSQL = sSQL & " DataGeracao = " & oLib.CR_FormatData(rs.Fields("DataGeracao").Value(), HSIS.BDClasse)
          sSQL = sSQL & " AND HoraGeracao ='" & Replace(rs.Fields("HoraGeracao").Value & "", "'", "''") & "'"
          sSQL = sSQL & " AND CodEmpresa ='" & Replace(rs.Fields("CodEmpresa").Value & "", "'", "''") & "'"
          sSQL = sSQL & " AND Competencia = " & rs.Fields("Competencia").Value
          sSQL = sSQL & " AND cpfTrab ='" & Replace(rs.Fields("cpfTrab").Value & "", "'", "''") & "'"
          sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial 'DFSS001157
          HSIS.BDConexao.Execute(sSQL)
        Else
          sSQL = "UPDATE ESO_S1210_PAGTO_REND_TRAB SET "
          sSQL = sSQL & "UltEvtCompet = 1"
          sSQL = sSQL & " WHERE "
          sSQL = sSQL & " DataGeracao = " & oLib.CR_FormatData(rs.Fields("DataGeracao").Value(), HSIS.BDClasse)
          sSQL = sSQL & " AND HoraGeracao ='" & Replace(rs.Fields("HoraGeracao").Value & "", "'", "''") & "'"
          sSQL = sSQL & " AND CodEmpresa ='" & Replace(rs.Fields("CodEmpresa").Value & "", "'", "''") & "'"
          sSQL = sSQL & " AND Competencia = " & rs.Fields("Competencia").Value
          sSQL = sSQL & " AND cpfTrab ='" & Replace(rs.Fields("cpfTrab").Value & "", "'", "''") & "'"
            sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial 'DFSS001157
            HSIS.BDConexao.Execute(sSQL)
        End If
        ' Holds the current group's CPF so later rows of the same worker skip the update.
        sCPF = rs.Fields("cpfTrab").Value
      End If
      _Pos = _Pos + 1
      ' The position times the step, for example 2 × 25 = 50.
      oProgresso.CR_SetProgresso("Relatórios Pagamentos Trabalhador", _Pos * dIncProg)
      '
      rs.MoveNext()
    Loop
    oProgresso.CR_Termina()
  End If
  '
    With Report1
        .LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
        ' The company and competence filters apply to all three options; each option adds its own
        ' conditions.
        sFormula = "{ESO_S1210_PAGTO_REND_TRAB.CodEmpresa} = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        sFormula = sFormula & " AND {ESO_S1210_PAGTO_REND_TRAB.Competencia} = " & Me.txeCompet.ClipText
        .SetFormula("NomEmpr= '" & Replace(HSIS.NomeEmpresa, "'", "''") & "'", 0)
        ' Option 0 selects the rows flagged 2 and option 1 the rows flagged 1; the individual
        ' branch filters by CPF and adds no environment condition.
        If Me.optOpc(0).Value = True Then
            sFormula = sFormula & " AND {ESO_S1210_PAGTO_REND_TRAB.UltEvtCompet} = 2"
            sFormula = sFormula & " AND {ESO_S1210_PAGTO_REND_TRAB.tpAmb} = " & gTipoAmbAtualeSocial
            sFormula = sFormula & " AND {ESO_S1210_PAGTO_REND_TRAB.Exportado} = '" & "S" & "'"
            .SetFormula("Titulo= 'Eventos de Pagamento (S-1210)'", 1)
            .SetFormula("SubTitulo= 'Exportações com Sucesso'", 2)
        ElseIf Me.optOpc(1).Value = True Then
            sFormula = sFormula & " AND {ESO_S1210_PAGTO_REND_TRAB.UltEvtCompet} = 1"
            sFormula = sFormula & " AND {ESO_S1210_PAGTO_REND_TRAB.tpAmb} = " & gTipoAmbAtualeSocial
            sFormula = sFormula & " AND {ESO_S1210_PAGTO_REND_TRAB.Exportado} = '" & "S" & "'"
            .SetFormula("Titulo= 'Eventos de Pagamento (S-1210)'", 1)
            .SetFormula("SubTitulo= 'Exportações sem Recibo de Retorno'", 2)
        Else
            sFormula = sFormula & " AND {ESO_S1210_PAGTO_REND_TRAB.cpfTrab} = '" & Replace(sCodCPF, "'", "''") & "'"
            sFormula = sFormula & " AND {ESO_S1210_PAGTO_REND_TRAB.Exportado} = '" & "S" & "'"
            .SetFormula("Titulo= 'Eventos de Pagamento (S-1210)'", 1)
            .SetFormula("SubTitulo= 'Emissão Individual'", 2)
        End If
        .SelectionFormula = sFormula
        .ReportFileName = CR_f76MontaNomeExterno("rr1210", False, 0)
        ' When Action(1) returns False, the manager's own error code and message are shown.
        If Not .Action(1) Then
            oErr.CR_ExibeErros(.CodErro, .MsgErro, vbCritical, "Impressão", 0)
        End If
    End With
  '
L1:
  Me.MousePointer = 0
  Exit Sub
L2:
  oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Impressão", 0)
  oProgresso.CR_Termina()
  Resume L1
  '
End Sub

Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)
  oErr.CR_ExibeErros(CodErro, Descricao, vbCritical, "Seleção de Matrícula", Tipo)
End Sub

''' <summary>
''' When the selection succeeds, it looks up the CPF of the chosen person and switches to the
''' individual option, ready for printing.
''' </summary>
Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
  '
  On Error Resume Next
  DoEvents6()

  '
  If Status = True Then
    With CRMATR1
      'DFSS001157 - Inicio
      sCodCPF = oModObj.CR_fBuscaCPF(.CR_oCodPessoa)
      Me.optOpc(2).Value = True
      'DFSS001157 - Fim
    End With
  End If
  '
End Sub

''' <summary>
''' Dispatches on the toolbar button key; "IMPRIME" runs sImprime, and any error it lets through
''' lands at L3.
''' </summary>
Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
  '
  On Error GoTo L3
  '
  Select Case Button.Key
  Case "SAI"
    Me.Close()
    Exit Sub
  Case "IMPRIME"
    Call sImprime()
  Case Else
  End Select
L2:
  Me.MousePointer = 0
  Exit Sub
L3:
  oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
  Resume L2
  '
End Sub

''' <summary>
''' Builds the report manager and configures the toolbar and the worker selection control before the
''' user can print.
''' </summary>
Private Sub Form_Load() Handles MyBase.Load
  '
  Call CR_s76CenterForm(Me)
  '
  Report1 = New CRRelMgr80.CRGerenciadorRelatorios
  Call CR_s77SetRPreviewDim(Report1, "Pagamentos de Rendimentos do Trabalho")
  '
  Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
  Call CRTBAR1.CR_SetBarra("0000001") 'DFSS001157
  '
  With MATRIC
    .Cadastro = 0
    .Pessoa = 0
    .Situacao = 0
    .PermiteSelecao = True
    .TituloQuadro = "Seleção Individual"
  End With
  '
  CRLibMatric.CR_fStartMATRIC(CRMATR1)
  '
End Sub

Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
  '
End Sub

''' <summary>
''' Index 3 rewrites the competence as its first four characters plus "13"; index 2 replaces the
''' suffix with the current month as two digits, for example July gives "07".
''' </summary>
Private Sub opTpApur_Click(ByRef Index As Short)
  '
  If Index = 3 Then
    If Me.txeCompet.Text <> "" Then
      Me.txeCompet.Text = VB.Left(txeCompet.ClipText, 4) & 13
    End If
  ElseIf Index = 2 Then
    If Me.txeCompet.Text <> "" Then
      Me.txeCompet.Text = VB.Left(txeCompet.ClipText, 4) & Format6(VB.Month(Today), "0#", 0, 0)
    End If
  End If
  '
End Sub

''' <summary>
''' Keeps the option buttons in step with the competence: a value ending in "13" selects option 3,
''' and anything else selects option 2.
''' </summary>
Private Sub txeCompet_Change() Handles txeCompet.Change
    '
    If VB.Right(txeCompet.Text, 2) = "13" Then
        opTpApur(3).Value = True
    Else
        opTpApur(2).Value = True
    End If
    '
End Sub
End Class
