' Lists the eSocial worker-registration generations stored in ESO_CAD_TRABALHADOR for a competence
' month typed as year and month, so that one can be picked from lstLista. The event type set
' through CR_TipoEvento decides the filters: sCarregaListaAdmissao selects S-2200 or S-2190
' generations by generation date, while sCarregaListaTrabSemVinc selects S-2300 rows by admission
' date. Both loaders disable the export button, reset the exclusion flag, query only the current
' eSocial environment, and leave through a shared exit label that closes the recordset and
' restores the mouse pointer. sMarcaDesmarcaTodos checks or unchecks every item of a checked list.
Imports CR77Lib
Imports CR77LibLogin
Imports CR77LibWS_eSocial
Imports ADODB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form

    Private oResumo As CRResMgr80.CRGerenciadorResumos

    Private X As Short
    Private iExclGeracao As Boolean

    Private vtESTipoCategoria() As TD_ESTipoCategoria
    Private vtESTipoVinculo() As TD_ESTipoVinculo
    ''' <summary>
    ''' Event type set by the caller through CR_TipoEvento: 2 and 4 pick the event filter of the
    ''' admission list, and 3 adds the cadIni filter to the list of workers without a bond.
    ''' </summary>
    Private mTipoEvento As Short
    Private iFilialResp As Short
    Private DataChave As Date

    Private iAnoFimValidade As Short
    Private iMesFimValidade As Short
    Private idEvExcl As Boolean
    Private vtEsoTrabNome() As String
    Private lCtReg As Integer
    Private iCtVet, PosVt As Short

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)

    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills lstLista with one line per distinct generation (date, time, branch) whose DtGeracao
    ''' falls inside the competence month, newest first. With an mTipoEvento other than 2 or 4, no
    ''' event filter is added, so rows of every event that meet the other conditions are listed.
    ''' </summary>
    Private Sub sCarregaListaAdmissao()
        On Error GoTo Roterro

        Dim lRst As Recordset
        Dim lsSql As String

        Dim iCtReg, iMes, iAno As Short
        Dim lsCompet As String
        Dim ldIniIntervalo, ldFimIntervalo As Object
        Dim liDiaCtdMes As Short
        ldFimIntervalo = Nothing
        ldIniIntervalo = Nothing

        ' Export is turned off and the exclusion flag is cleared on every reload, even when the
        ' competence is incomplete and the list is left as it was.
        cmdExportacao.Enabled = False
        iExclGeracao = False
        ' Only a fully typed six-digit competence is processed; for example, 202403 gives year
        ' 2024 and month 03.
        If VBLibrary.VB6Methods.Len6(txeCompet.ClipText) = 6 Then
            lsCompet = Left(txeCompet.ClipText, 4) & Right(txeCompet.ClipText, 2)
            If oLib.CR_fValidaCompetencia(lsCompet) <> eCRVALIDAOK Then
                X = oErr.CR_Msg(535, MsgCritico, "Crítica")
                txeCompet.SetFocus()
                GoTo Rotfim
            End If

            iAno = CType(Left(txeCompet.ClipText, 4), Short)
            iMes = CType(Right(txeCompet.ClipText, 2), Short)

            ' The month bounds are built as dd/mm/yyyy text: for 202402, the start is 01/02/2024,
            ' and if the last day comes back as 29, the end is 29/02/2024.
            ldIniIntervalo = VBLibrary.VB6Methods.Format6("01" & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)
            liDiaCtdMes = oLib.CR_fUltimoDiaMes(iMes, iAno)
            ldFimIntervalo = VBLibrary.VB6Methods.Format6(CStr(liDiaCtdMes) & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)

            lstLista.Clear()

            'verificar a data inicial do sistema
            lsSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            lsSql = lsSql & " FROM ESO_CAD_TRABALHADOR"
            ' Single quotes in the company code are doubled so the SQL literal is not cut short.
            lsSql = lsSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
            If mTipoEvento = 2 Then
                lsSql = lsSql & " AND Evento = 'S-2200'"
            ElseIf mTipoEvento = 4 Then
                lsSql = lsSql & " AND Evento = 'S-2190'"
            End If
            lsSql = lsSql & " AND cadIni = 'N'"

            ' Both bounds are inclusive and are formatted for the database type held in
            ' HSIS.BDClasse.
            lsSql = lsSql & " AND DtGeracao  <= " & oLib.CR_FormatData(CStr(ldFimIntervalo), HSIS.BDClasse)
            lsSql = lsSql & " AND DtGeracao  >= " & oLib.CR_FormatData(CStr(ldIniIntervalo), HSIS.BDClasse)

            ' Only rows of the eSocial environment currently in use are listed.
            lsSql = lsSql & " AND tpAmb = " & CStr(gTipoAmbAtualeSocial)

            lsSql = lsSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            lRst = HSIS.BDConexao.Execute(lsSql)

            If Not lRst.EOF Then

                iCtReg = 0
                Do While Not lRst.EOF

                    ' Each item reads DataGeracao - HoraGeracao - branch, with the branch padded
                    ' to four digits, so branch 7 shows as 0007.
                    lstLista.AddItem(CStr(lRst.Fields("DataGeracao").Value & " - " & lRst.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(lRst.Fields("NroFilial").Value, "000#", 0, 0)))

                    lRst.MoveNext()
                    iCtReg = iCtReg + 1
                Loop

            End If

        End If
Rotfim:
        ' Reached on success, on a rejected competence and after an error, so the recordset is
        ' closed and the pointer restored on every path.
        FechaRecordset(lRst)
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Roterro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgCritico, "CarregaListaAdmissao", 0)
        ' Resume clears the error state and continues at the shared cleanup instead of returning
        ' straight out of the error handler.
        Resume Rotfim
    End Sub

    ''' <summary>
    ''' Fills lstLista with the distinct generations of S-2300 registrations admitted within the
    ''' competence month, newest first. The grid is rebuilt by sMontaGrid before the list is
    ''' cleared.
    ''' </summary>
    Private Sub sCarregaListaTrabSemVinc()
        On Error GoTo Rotina_Erro

        Dim lRst As Recordset
        Dim lsSql As String

        Dim iCtReg, iMes, iAno As Short
        Dim lsCompet As String
        Dim ldIniIntervalo, ldFimIntervalo As Object
        Dim liDiaCtdMes As Short
        ldFimIntervalo = Nothing
        ldIniIntervalo = Nothing

        cmdExportacao.Enabled = False
        iExclGeracao = False
        If VBLibrary.VB6Methods.Len6(txeCompet.ClipText) = 6 Then
            lsCompet = Left(txeCompet.ClipText, 4) & Right(txeCompet.ClipText, 2)
            If oLib.CR_fValidaCompetencia(lsCompet) <> eCRVALIDAOK Then
                X = oErr.CR_Msg(535, MsgCritico, "Crítica")
                txeCompet.SetFocus()
                GoTo Rotfim
            End If

            iAno = CType(Left(txeCompet.ClipText, 4), Short)
            iMes = CType(Right(txeCompet.ClipText, 2), Short)

            ldIniIntervalo = VBLibrary.VB6Methods.Format6("01" & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)
            liDiaCtdMes = oLib.CR_fUltimoDiaMes(iMes, iAno)
            ldFimIntervalo = VBLibrary.VB6Methods.Format6(CStr(liDiaCtdMes) & "/" & VBLibrary.VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & CStr(iAno), "dd/mm/yyyy", 0, 0)

            Call sMontaGrid()

            lstLista.Clear()

            'verificar a data inicial do sistema
            lsSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            lsSql = lsSql & " FROM ESO_CAD_TRABALHADOR"
            lsSql = lsSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"

            ' This list always targets S-2300, whatever mTipoEvento holds; mTipoEvento only
            ' decides whether cadIni is filtered.
            lsSql = lsSql & " AND Evento = 'S-2300'"
            If mTipoEvento = 3 Then
                lsSql = lsSql & " AND cadIni = 'N'"
            End If

            ' This list filters on the admission date, while the admission list filters on
            ' DtGeracao. So every returned row is read, whatever its DataGeracao.
            lsSql = lsSql & " AND DtAdmissao  <= " & oLib.CR_FormatData(CStr(ldFimIntervalo), HSIS.BDClasse)
            lsSql = lsSql & " AND DtAdmissao  >= " & oLib.CR_FormatData(CStr(ldIniIntervalo), HSIS.BDClasse)

            lsSql = lsSql & " AND tpAmb = " & CStr(gTipoAmbAtualeSocial)

            lsSql = lsSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            lRst = HSIS.BDConexao.Execute(lsSql)

            If Not lRst.EOF Then

                iCtReg = 0
                Do While Not lRst.EOF

                    lstLista.AddItem(CStr(lRst.Fields("DataGeracao").Value & " - " & lRst.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(lRst.Fields("NroFilial").Value, "000#", 0, 0)))

                    lRst.MoveNext()
                    iCtReg = iCtReg + 1
                Loop

            End If

        End If
Rotfim:
        FechaRecordset(lRst)
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Rotina_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, MsgCritico, "CarregaListaTravSemVincInicio", 0)
        Resume Rotfim
    End Sub

    ''' <summary>
    ''' Must be set before either loader runs, since both read mTipoEvento to build their filters.
    ''' </summary>
    Public WriteOnly Property CR_TipoEvento() As Short
        Set(ByVal Value As Short)
            mTipoEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the checked state of every item of pList to pSel.
    ''' </summary>
    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)
        Dim I As Short
        ' The list is hidden while the items are toggled and shown again afterwards, so it is
        ' redrawn once rather than once per item.
        pList.Visible = False
        For I = 0 To pList.ListCount - 1
            pList.Selected(I) = pSel
        Next
        pList.Visible = True
        ' The current item goes back to the first one, and only when the list has items.
        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If
    End Sub

End Class
