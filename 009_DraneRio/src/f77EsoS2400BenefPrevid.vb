' Lists and loads the eSocial S-2400 generations stored in ESO_S2400_BENEF_PREVID and fills the
' form's filter lists. Setting CR_IdEvento stores the event id and arms bCarregaId, so the next
' activation loads that one generation into lstLista and runs the search. Otherwise sCarregaLista
' takes a six-digit competence, derives the month's first and last days, and lists the company's
' generations for that month and the current eSocial environment, newest first. sCarregaDados
' fills one lstDados list per index, and sMarcaDesmarcaTodos checks or unchecks a whole list.
' Methods report errors through CR77Lib.oErr and reset the mouse pointer on exit.
Imports VBLibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77EsoS2400BenefPrevid
    Inherits VBLibrary.VB6Form

    Dim oResumo As CRResMgr80.CRGerenciadorResumos
    '-----------------------------------------------------------------------------------
    Dim X As Short
    '-----------------------------------------------------------------------------------
    '------------------------------------------------------------------------------------
    Dim iExclGeracao As Boolean
    '------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------------------------------
    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    Dim vtESTipoVinculo() As TD_ESTipoVinculo
    Dim iFilialResp As Short
    Dim idEvExcl As Boolean
    Dim dtIniValidade As Object
    Dim iTipoMatricula As Short
    ''' <summary>
    ''' Set True whenever CR_IdEvento is assigned and cleared on the first activation that consumes
    ''' it, so one id triggers only one automatic load.
    ''' </summary>
    Dim bCarregaId As Boolean

#Region "Código gerado pelo Windows Form Designer"
    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    ''' <summary>
    ''' Indexed by the pIndex that sCarregaDados receives: 0 lists branches, 1 lists lotações and 2
    ''' lists person types.
    ''' </summary>
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
#End Region
    '==========================================================================================================
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal vIdEvento As String)
            midEvento = vIdEvento
            bCarregaId = True
        End Set
    End Property
    Private Sub Form_Activate() Handles Me.Activate

        ' The event is loaded on the first activation after its id is set; later activations keep
        ' the user's list and search.
        If midEvento <> "" And bCarregaId Then
            bCarregaId = False
            sCarregaTelaId()
        End If

    End Sub
    ''' <summary>
    ''' Replaces lstLista with one entry for the stored event id, selects it and calls
    ''' CmdBusca_Click. If no row matches, the list and search are left untouched.
    ''' </summary>
    Private Sub sCarregaTelaId()

        Dim sSql As String
        Dim vReg As ADODB.Recordset

        sSql = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_S2400_BENEF_PREVID"
        ' Single quotes are doubled so the id stays inside the SQL literal, e.g. A'B becomes A''B.
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        vReg = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
        If Not vReg.EOF Then

            Call lstLista.Clear()

            ' Uses the same text layout as the entries built in sCarregaLista, with the branch
            ' padded by "000#" so 7 becomes 0007.
            Call lstLista.AddItem(vReg.Fields("DataGeracao").Value & " - " & vReg.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(vReg.Fields("NroFilial").Value, "000#", 0, 0))
            lstLista.Selected(0) = True

            Call CmdBusca_Click()

        End If
        ' The recordset is closed whether or not a row was found.
        vReg.Close()
        vReg = Nothing

    End Sub
    Private Sub sCarregaLista()

        On Error GoTo L_ERRO
        Dim vReg As ADODB.Recordset
        Dim sSql As String
        Dim iIndice As Short
        Dim sCompet As String
        Dim iUltDiaMes As Short
        Dim iMes, iAnoI As Short
        Dim dtIni, dtFin
        dtIni = Nothing
        dtFin = Nothing

        sSql = ""
        ' Each reload returns to the first tab and disables export.
        SSTab1.Tab = 0

        cmdExportacao.Enabled = False

        iExclGeracao = False

        ' Runs only when all six digits of the competence are typed; shorter input leaves the
        ' current list as it is.
        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then
            sCompet = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)
            ' A True result shows message 535, returns focus to the field and skips loading.
            If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) Then
                '-- Competência inválida!
                X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                Call txeCompet.SetFocus()
                GoTo L_OK
            End If

            iAnoI = CShort(Strings.Left(txeCompet.ClipText, 4))
            iMes = CShort(Strings.Right(txeCompet.ClipText, 2))

            ' Builds a dd/mm/yyyy string for the first day, e.g. competence 202403 gives
            ' 01/03/2024.
            dtIni = VB6Methods.Format6("01" & "/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAnoI, "dd/mm/yyyy", 0, 0)
            iUltDiaMes = CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAnoI)
            ' The last day comes from CR_fUltimoDiaMes; if it returns 31 for March 2024, dtFin is
            ' 31/03/2024.
            dtFin = VB6Methods.Format6(iUltDiaMes & "/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAnoI, "dd/mm/yyyy", 0, 0)
            sMontaGrid()


            Call lstLista.Clear()

            sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            sSql = sSql & " FROM ESO_S2400_BENEF_PREVID"
            sSql = sSql & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
            ' The competence is rebuilt from dtFin as year plus two-digit month, e.g. 202403.
            sSql = sSql & " AND Competencia = " & Year(dtFin) & VB6Methods.Format6(Month(dtFin), "0#", 0, 0)
            ' Limits rows to the eSocial environment currently in use, so generations from another
            ' environment do not appear.
            sSql = sSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
            sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            vReg = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
            If Not vReg.EOF Then
                '---------------------------------------------
                iIndice = 0
                Do While Not vReg.EOF
                    Call lstLista.AddItem(vReg.Fields("DataGeracao").Value & " - " & vReg.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(vReg.Fields("NroFilial").Value, "000#", 0, 0))

                    ' Rows arrive newest first. The first generation dated before dtIni is still
                    ' added, and then the loop stops, so at most one earlier generation is listed.
                    If VB6VariantMethods.DateDiff6("d", vReg.Fields("DataGeracao").Value, dtIni, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                        Exit Do

                    End If

                    vReg.MoveNext()
                    iIndice = iIndice + 1
                Loop
                '---------------------------------------------
            End If
            vReg.Close()
            vReg = Nothing

        End If

L_OK:
        ' Both the normal path and the error path end here, so the mouse pointer is always reset.
        Me.MousePointer = 0
        Exit Sub
L_ERRO:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
        Resume L_OK
        Resume

    End Sub
    ''' <summary>
    ''' pSel gives the state applied to every item, and ListIndex moves to the first item only when
    ''' the list has entries.
    ''' </summary>
    Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)

        Dim i As Short

        ' The list is hidden while items change, so it is not redrawn once per item.
        pList.Visible = False
        For i = 0 To pList.ListCount - 1
            pList.Selected(i) = pSel
        Next
        pList.Visible = True

        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' pIndex picks both the query and the lstDados entry it refills. Each list is cleared before
    ''' its rows are added.
    ''' </summary>
    Private Sub sCarregaDados(ByRef pIndex As Short)

        On Error GoTo L_ERR

        Dim rsAux As ADODB.Recordset
        ' This local X hides the form-level X, so the handler's return code stays inside this
        ' method.
        Dim X As Short
        Dim sSql As String

        Me.MousePointer = 11

        Select Case pIndex
            Case 0 'Filiais
                sSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                sSql = sSql & " FROM "
                sSql = sSql & "FILIAL"
                sSql = sSql & " WHERE "
                sSql = sSql & "filCodEmpresa ='" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
                ' A null or 0 value of filHabilitado is treated as active.
                sSql = sSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                sSql = sSql & " ORDER BY "
                sSql = sSql & "filCodEmpresa ASC, filNroFilial ASC"

                rsAux = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
                Call lstDados(pIndex).Clear()
                Do While Not rsAux.EOF

                    ' The branch number is right-aligned to four digits with zeros, and the raw
                    ' number is also kept in ItemData for the new item.
                    Call lstDados(pIndex).AddItem(CR77Lib.oLib.CR_fAjustaDireita(rsAux.Fields("filNroFilial").Value, 4, "0") & " - " & rsAux.Fields("filNomeFilial").Value)
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = rsAux.Fields("filNroFilial").Value

                    rsAux.MoveNext()

                Loop

            Case 1 'Lotação


                sSql = "SELECT lotCodLotacao, lotDenominacao"
                sSql = sSql & " FROM "
                sSql = sSql & "LOTACAO"
                sSql = sSql & " WHERE "
                sSql = sSql & "lotCodEmpresa = '" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
                sSql = sSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                sSql = sSql & " ORDER BY "
                sSql = sSql & "lotCodEmpresa ASC, lotCodLotacao ASC"

                rsAux = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
                Call lstDados(pIndex).Clear()
                Do While Not rsAux.EOF
                    ' Codes are padded or cut to 17 characters so the dashes line up, e.g. code 12
                    ' becomes 12 followed by 15 spaces.
                    Call lstDados(pIndex).AddItem(Strings.Left(rsAux.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & rsAux.Fields("lotDenominacao").Value)

                    rsAux.MoveNext()

                Loop

            Case 2 'tipo de pessoa

                sSql = "SELECT tppCodTipoPessoa, tppDenominacao"
                sSql = sSql & " FROM "
                sSql = sSql & "TIPO_PESSOA"
                sSql = sSql & " WHERE "
                ' Only person types flagged as taking part in eSocial are listed.
                sSql = sSql & " tppESParticipaESocial = 1"
                sSql = sSql & " ORDER BY "
                sSql = sSql & "tppCodTipoPessoa ASC"

                rsAux = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
                Call lstDados(pIndex).Clear()
                Do While Not rsAux.EOF

                    Call lstDados(pIndex).AddItem(rsAux.Fields("tppCodTipoPessoa").Value & " - " & rsAux.Fields("tppDenominacao").Value)

                    rsAux.MoveNext()

                Loop

        End Select

LR_Retorno:

        ' For a pIndex outside 0 to 2 no query runs, so rsAux is still Nothing and the close is
        ' skipped.
        If Not rsAux Is Nothing Then rsAux.Close()
        rsAux = Nothing
        Me.MousePointer = 0

        Exit Sub

L_ERR:
        X = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")
        ' When CR_TrataErros returns 5, execution resumes after the failing line. Any other result
        ' goes straight to cleanup.
        If X = 5 Then Resume Next
        Resume LR_Retorno

    End Sub
End Class
