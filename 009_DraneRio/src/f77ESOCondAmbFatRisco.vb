' Lists and reopens generated records for two event kinds, each kept in its own table: kind 1
' reads ESO_COND_AMB_TRAB with event code S-2240, and kind 2 reads ESO_COND_INS_PER_APOS with
' S-2241. sCarregaLista checks the competence month typed in txeCompet and works out its first and
' last day. It then fills lstLista with the distinct generation date, hour and branch found in
' that window, newest first. When the form is activated with a non-empty midEvento, sCarregaTelaId
' instead puts the single matching row in lstLista, selects it and calls CmdBusca_Click.
' mTipoEvento drives the table choice in sCarregaLista and mNroEvento drives it in sCarregaTelaId,
' so each must hold 1 or 2 before its routine runs.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6.Tools
Imports ADODB
Imports CR77Lib
Imports CR77LibWS_eSocial
Imports CR77LibBanc
Imports CR77LibTAF_eSocial
Imports System.IO.File


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOCondAmbFatRisco
	Inherits VBLibrary.VB6Form

       Private oResumo As CRResMgr80.CRGerenciadorResumos
       ''' <summary>
       ''' Event kind used by sCarregaTelaId: 1 checks opTipoEvento(0) and reads ESO_COND_AMB_TRAB,
       ''' 2 checks opTipoEvento(1) and reads ESO_COND_INS_PER_APOS.
       ''' </summary>
       Private mNroEvento As Integer


       ''' <summary>
       ''' Receives the return values of the CR_Msg and CR_ExibeErros calls made in sCarregaLista.
       ''' </summary>
       Private X As Short

       ''' <summary>
       ''' Set back to False at the start of every sCarregaLista run.
       ''' </summary>
       Private iExclGeracao As Boolean

       Dim vtESTipoCategoria() As TD_ESTipoCategoria
       Dim vtESTipoVinculo() As TD_ESTipoVinculo

       ''' <summary>
       ''' Event kind used by sCarregaLista. Only 1 and 2 are handled, each choosing both the table
       ''' and the Evento code in the filter.
       ''' </summary>
       Private mTipoEvento As Short
       Private iFilialResp As Short
       Private idEvExcl As Boolean


       Private dtIniValidade As Object
       Private iTipoMatricula As Short
       Dim vDataRegistroOrig(), vDataRegistro() As Object
       Dim vCodFatorRisco() As String
       Dim vCodFatorRiscoInPe() As String
       Dim vCodFatorRiscoApEsp() As String
       Dim vIntConc() As String
       Dim vTecMedicao() As String
       Dim vUtilizaEPI() As Short
       Dim vUtilizaEPC() As Short
       Dim vCodGrupoRisco() As Short
       Dim vCodRisco() As Short
       Dim vDenominacaoRisco() As String
       Dim vDataEliminacaoRisco() As String

       Dim vCodEquipamento() As String
       Dim vtpEpiEpc() As Short
       Dim vdscEpc() As String
       Dim vEficaciaEPC() As String

       Dim vCodAgente() As String
       Dim vCaEPI() As String
       Dim vEficaciaEPI() As String
       Dim vMedProtecao() As String
       Dim vCondFuncto() As String
       Dim vPrzValid() As String
       Dim vPeriodicTroca() As String
       Dim vHigienizacao() As String

       Private components As System.ComponentModel.IContainer
       Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
       Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
       Public opTipoEvento As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
       Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
       Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
       Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)


       ''' <summary>
       ''' Runs on every activation, not only the first, so the lookup by midEvento and the search
       ''' repeat each time the form regains focus while midEvento is non-empty.
       ''' </summary>
       Private Sub Form_Activate() Handles Me.Activate
           If midEvento <> "" Then
               Call sCarregaTelaId()
           End If
       End Sub


       ''' <summary>
       ''' Loads the one generation that belongs to midEvento, so it can be shown without the user
       ''' choosing a competence month.
       ''' </summary>
       Private Sub sCarregaTelaId()
           Dim rs As Recordset
           Dim lsSQL As String

           lsSQL = ""

           If mNroEvento = 1 Then
               opTipoEvento(0).Value = True
           End If

           If mNroEvento = 2 Then
               opTipoEvento(1).Value = True
           End If

           lsSQL = ""
           lsSQL = lsSQL & " SELECT *"
           If mNroEvento = 1 Then
               lsSQL = lsSQL & " FROM ESO_COND_AMB_TRAB"
           End If
           If mNroEvento = 2 Then
               lsSQL = lsSQL & " FROM ESO_COND_INS_PER_APOS"
           End If
           ' Single quotes in the id are doubled so that an apostrophe cannot end the SQL literal
           ' early.
           lsSQL = lsSQL & " WHERE IdEvento = '" & VB.Replace(midEvento, "'", "''") & "'"
           rs = HSIS.BDConexao.Execute(lsSQL)
           ' Only the first returned row is used. lstLista is cleared and given one entry in the
           ' same date - hour - branch format that sCarregaLista builds.
           If Not rs.EOF Then
               lstLista.Clear()
               lstLista.AddItem(Format(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & Format6(rs.Fields("NroFilial").Value, "000#")), True)
               ' The entry is selected before CmdBusca_Click runs, so that it is the selected item
               ' when the search starts.
               lstLista.Selected(0) = True
               Call CmdBusca_Click()
           End If
           ' The recordset is closed whether or not a row was found.
           rs.Close()

       End Sub

       ''' <summary>
       ''' Rebuilds lstLista from the competence month. Errors go to sLeitura_Erro, and every path
       ''' leaves through sLeitura_Fim.
       ''' </summary>
       Private Sub sCarregaLista()
           Dim Rst As Recordset
           Dim lsSQL As String
           Dim lqtd As Short
           Dim lsComp As String
           Dim I, liMes, liAno As Short
           Dim ldIniComp, ldFimComp As Object

           On Error GoTo sLeitura_Erro

           ' Goes back to the first tab and disables the follow-up buttons. Nothing in this
           ' routine turns them back on.
           SSTab1.Tab = 0
           cmdAtividades.Enabled = False
           cmdFatRisco.Enabled = False
           cmdRespRegAmb.Enabled = False
           cmdFatRiscoInsPer.Enabled = False
           cmdFatRiscoAposEsp.Enabled = False
           cmdExportacao.Enabled = False

           ldIniComp = Nothing
           ldFimComp = Nothing

           iExclGeracao = False

           ' ClipText leaves out the mask characters, so six characters are needed. For example,
           ' "202403" gives year 2024 and month 03. With any other length the routine exits before
           ' lstLista.Clear, so the old entries stay.
           If Len(txeCompet.ClipText) <> 6 Then
               GoTo sLeitura_Fim
           Else
               lsComp = Left(txeCompet.ClipText, 4) & Right(txeCompet.ClipText, 2)
               ' A month that CR_fValidaCompetencia rejects shows message 535, returns focus to
               ' txeCompet and leaves the list unchanged.
               If CR77Lib.oLib.CR_fValidaCompetencia(lsComp) <> CRLib80.crEnumValCompetencia.crCompOk Then
                   X = CR77Lib.oErr.CR_Msg(535, MsgBoxStyle.Critical, "Crítica")
                   txeCompet.SetFocus()
                   GoTo sLeitura_Fim
               Else
                   liAno = Left(txeCompet.ClipText, 4)
                   liMes = Right(txeCompet.ClipText, 2)
                   ' For liAno 2024 and liMes 3 this builds "01/03/2024". If CR_fUltimoDiaMes
                   ' returns 31, the end of the window becomes "31/03/2024".
                   ldIniComp = "01" & "/" & Format6(liMes, "0#") & "/" & liAno
                   ldIniComp = Format6(ldIniComp, "dd/mm/yyyy")
                   'rotina que retorna o ultimo dia do mes
                   I = CR77Lib.oLib.CR_fUltimoDiaMes(liMes, liAno)
                   ldFimComp = I & "/" & Format6(liMes, "0#") & "/" & liAno
                   ldFimComp = Format6(ldFimComp, "dd/mm/yyyy")
               End If
           End If

           ' The list is cleared only after the month has passed both checks.
           lstLista.Clear()
           lsSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
           If mTipoEvento = 1 Then lsSQL = lsSQL & " FROM ESO_COND_AMB_TRAB"
           If mTipoEvento = 2 Then lsSQL = lsSQL & " FROM ESO_COND_INS_PER_APOS"
           lsSQL = lsSQL & " WHERE CodEmpresa = '" & VB.Replace(HSIS.CodEmpresa, "'", "''") & "'"
           If mTipoEvento = 1 Then
               lsSQL = lsSQL & " AND Evento = 'S-2240'"
               ' The window includes both its first and last day. CR_FormatData writes each bound
               ' in the date syntax of HSIS.BDClasse.
               lsSQL = lsSQL & " AND (DtGeracao  <= " & CR77Lib.oLib.CR_FormatData(ldFimComp, HSIS.BDClasse)
               lsSQL = lsSQL & " AND DtGeracao  >= " & CR77Lib.oLib.CR_FormatData(ldIniComp, HSIS.BDClasse) & ")"
           Else
               If mTipoEvento = 2 Then
                   lsSQL = lsSQL & " AND Evento = 'S-2241'"
                   lsSQL = lsSQL & " AND (DtGeracao  <= " & CR77Lib.oLib.CR_FormatData(ldFimComp, HSIS.BDClasse)
                   lsSQL = lsSQL & " AND DtGeracao  >= " & CR77Lib.oLib.CR_FormatData(ldIniComp, HSIS.BDClasse) & ")"
               End If
           End If
           ' Keeps only rows whose tpAmb equals gTipoAmbAtualeSocial.
           lsSQL = lsSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
           lsSQL = lsSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
           Rst = HSIS.BDConexao.Execute(lsSQL)
           If Not Rst.EOF Then
               lqtd = 0
               While Not Rst.EOF
                   ' Each entry reads "date - hour - branch". The branch is padded by "000#", so
                   ' branch 7 shows as "0007".
                   lstLista.AddItem(Format(Rst.Fields("DataGeracao").Value & " - " &
                                           Rst.Fields("HoraGeracao").Value & " - " &
                                           Format6(Rst.Fields("NroFilial").Value, "000#")), True)
                   Rst.MoveNext()
                   lqtd = lqtd + 1
               End While
           End If

' Both the normal path and the error path end here, closing the recordset and setting the mouse
' pointer back to its default.
sLeitura_Fim:
           FechaRecordset(Rst)
           Me.MousePointer = 0
           Exit Sub

sLeitura_Erro:
           ' Shows the error with the routine name "CarregaLista" and then resumes at
           ' sLeitura_Fim, so the recordset is still closed.
           X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
           Resume sLeitura_Fim
           Resume
       End Sub

       ''' <summary>
       ''' Sets the check state of every item in pList to pSel. On an empty list the loop does not
       ''' run and no ListIndex is set.
       ''' </summary>
       Public Sub sMarcaDesmarcaTodos(ByRef pList As VB6CheckedListBox, ByRef pSel As Boolean)
           Dim I As Short
           ' The list is hidden during the loop so it is redrawn once instead of after each item.
           pList.Visible = False
           For I = 0 To pList.ListCount - 1
               pList.Selected(I) = pSel
           Next
           pList.Visible = True
           ' When the list has items, the cursor is moved to the first one.
           If pList.ListCount > 0 Then
               pList.ListIndex = 0
           End If
       End Sub

       ''' <summary>
       ''' Sets the alignment for columns 0 to 37 of GridHeader, so the grid must have at least 38
       ''' columns. Columns 5, 11, 12, 20, 22, 25, 28 and 30 are left-aligned, and every other
       ''' column is centered. All of them sit at the bottom of the cell.
       ''' </summary>
       Public Sub sAlinhaCamposDetalheCAFatRisco()


           Me.GridHeader.ColAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
           Me.GridHeader.ColAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(8) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(9) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(10) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(11) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
           Me.GridHeader.ColAlignment(12) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
           Me.GridHeader.ColAlignment(13) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(14) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(15) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(16) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(17) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(18) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(19) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(20) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
           Me.GridHeader.ColAlignment(21) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(22) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
           Me.GridHeader.ColAlignment(23) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(24) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(25) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
           Me.GridHeader.ColAlignment(26) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(27) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(28) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
           Me.GridHeader.ColAlignment(29) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(30) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
           Me.GridHeader.ColAlignment(31) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(32) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(33) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(34) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(35) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(36) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
           Me.GridHeader.ColAlignment(37) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom

       End Sub

   End Class
