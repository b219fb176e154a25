' Fills the form's list boxes from the database through ADO recordsets and navigates the results.
' sCarregaDados fills one lstDados list, chosen by index, with branches, lotações or person types.
' The two sCarregaLista routines reset the grid and fill lstLista with past initial-load
' generations for S-2200 or S-2300. cmdAnterior reads lstLista.Text and the shared PosVt position
' before calling CmdBusca_Click to rebuild the grid.
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77ESOS2100CadInicialVinc
    Inherits VBLibrary.VB6Form

    '80023222_S2200_INICIO
    '80023222_S2200_FIM

#Region "Matriz de Controles"
#End Region

    ''' <summary>
    ''' Steps one position back and rebuilds the grid, but only when lstLista has a current text.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        '-> Valida Botão
        If lstLista.Text = "" Then Exit Sub

        PosVt = PosVt - 1
        ' PosVt never drops below 1: from 1, subtracting gives 0, which is reset to 1, so the
        ' search repeats the first position.
        If PosVt <= 0 Then
            PosVt = 1
        End If

        '-> Monta Grid
        CmdBusca_Click()

    End Sub

    ''' <summary>
    ''' pIndex picks the list to fill. Any value other than 0, 1 or 2 runs no query, so oRs stays
    ''' Nothing and the cleanup skips the Close call.
    ''' </summary>
    Private Sub sCarregaDados(ByRef pIndex As Short)
        '--------------------------------------------------------------------------------
        ' Rotina : CarregaDados
        '  Data : 30/7/2008
        ' Sinopse : Alimenta dados nos combos
        '--------------------------------------------------------------------------------

        On Error GoTo Rotina_Erro

        Dim oRs As ADODB.Recordset

        Dim xSql As String = ""

        Dim iFlag As Short

        '-> Dados da Pessoa
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Select Case pIndex
            Case 0
                '-> Carrega Grid
                xSql = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                xSql = xSql & " FROM "
                xSql = xSql & "FILIAL"
                xSql = xSql & " WHERE "
                ' Single quotes are doubled so the company code stays inside the SQL string
                ' literal.
                xSql = xSql & "filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ' Only branches whose filHabilitado is 0 or null are listed.
                xSql = xSql & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                xSql = xSql & " ORDER BY "
                xSql = xSql & "filCodEmpresa ASC, filNroFilial ASC"

                oRs = HSIS.BDConexao.Execute(xSql)

                '-> Status
                lstDados(pIndex).Clear()

                Do While Not oRs.EOF
                    '-> Status
                    lstDados(pIndex).AddItem(oLib.CR_fAjustaDireita(oRs.Fields("filNroFilial").Value, 4, "0") & " - " & oRs.Fields("filNomeFilial").Value)
                    ' The item text shows the branch number adjusted to 4 characters with "0" plus
                    ' the name. ItemData keeps the raw branch number so callers can read it back
                    ' without parsing the text.
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = oRs.Fields("filNroFilial").Value

                    oRs.MoveNext()
                Loop
            Case 1
                '-> Carrega Grid
                xSql = "SELECT lotCodLotacao, lotDenominacao"
                xSql = xSql & " FROM "
                xSql = xSql & "LOTACAO"
                xSql = xSql & " WHERE "
                ' Lotações are filtered by P_EmpLotac, not by HSIS.CodEmpresa.
                xSql = xSql & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
                xSql = xSql & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                xSql = xSql & " ORDER BY "
                xSql = xSql & "lotCodEmpresa ASC, lotCodLotacao ASC"

                oRs = HSIS.BDConexao.Execute(xSql)

                '-> Status
                lstDados(pIndex).Clear()

                Do While Not oRs.EOF
                    '-> Status
                    lstDados(pIndex).AddItem(VB.Left(oRs.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & oRs.Fields("lotDenominacao").Value)

                    oRs.MoveNext()
                Loop
            Case 2
                '-> Carrega Grid
                xSql = "SELECT tppCodTipoPessoa, tppDenominacao"
                xSql = xSql & " FROM "
                xSql = xSql & "TIPO_PESSOA"
                xSql = xSql & " WHERE "
                xSql = xSql & " tppESParticipaESocial = 1"
                '80023222_S2200_INICIO
                If mTipoEvento = 3 Or mTipoEvento = 8 Then
                    xSql = xSql & " AND tppESTipoVinculo = 2"
                Else
                    xSql = xSql & " AND tppESTipoVinculo = 1"
                End If
                '80023222_S2200_FIM
                xSql = xSql & " ORDER BY "
                xSql = xSql & "tppCodTipoPessoa ASC"

                oRs = HSIS.BDConexao.Execute(xSql)

                '-> Status
                lstDados(pIndex).Clear()

                Do While Not oRs.EOF

                    lstDados(pIndex).AddItem(oRs.Fields("tppCodTipoPessoa").Value & " - " & oRs.Fields("tppDenominacao").Value)

                    oRs.MoveNext()
                Loop
        End Select

' Cleanup runs on both the normal and the error path. It closes the recordset and restores the
' mouse pointer set to hourglass above.
Rotina_Fim:

        '-> Fecha conexao com o BD
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing

        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Rotina_Erro:
        iFlag = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaDados")

        ' A flag of 5 from the error handler resumes at the statement after the failing one. Any
        ' other flag jumps to cleanup.
        If iFlag = 5 Then
            Resume Next
        End If

        Resume Rotina_Fim
    End Sub

    ''' <summary>
    ''' Lists each distinct S-2200 initial-load generation (cadIni = 'S') for the company in the
    ''' current eSocial environment.
    ''' </summary>
    Private Sub sCarregaListaVincInicial()

        Dim xSql As String
        Dim oRs As ADODB.Recordset
        xSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"

        On Error GoTo Rotina_Erro

        ' Export is disabled and iExclGeracao is reset before the grid is rebuilt, so nothing from
        ' a previously shown generation stays active.
        cmdExportacao.Enabled = False

        iExclGeracao = False

        sMontaGrid()


        lstLista.Clear()


        xSql = xSql & " FROM ESO_CAD_TRABALHADOR"
        xSql = xSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        xSql = xSql & " AND Evento = 'S-2200'"
        xSql = xSql & " AND cadIni = 'S'"
        xSql = xSql & " AND tpAmb = " & gTipoAmbAtualeSocial
        ' Newest generations come first.
        xSql = xSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        oRs = HSIS.BDConexao.Execute(xSql)

        Do While Not oRs.EOF

            ' Each item is built as "date - time - branch", with the branch formatted "000#", so
            ' branch 7 shows as 0007.
            lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(oRs.Fields("NroFilial").Value, "000#", 0, 0))

            oRs.MoveNext()

        Loop


Rotina_Fim:
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Rotina_Erro:
        ' Any error is shown to the user and the routine goes straight to cleanup, so lstLista may
        ' be left partly filled.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaVinculo", 0)

        Resume Rotina_Fim

    End Sub

    ''' <summary>
    ''' Does the same as sCarregaListaVincInicial, but for S-2300 generations, and fills the same
    ''' lstLista.
    ''' </summary>
    Private Sub sCarregaListaSemVinc()

        Dim xSql As String
        Dim oRs As ADODB.Recordset
        xSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"

        On Error GoTo Rotina_Erro

        cmdExportacao.Enabled = False

        iExclGeracao = False

        sMontaGrid()


        lstLista.Clear()


        xSql = xSql & " FROM ESO_CAD_TRABALHADOR"
        xSql = xSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        ' This event filter is the only change from the S-2200 query.
        xSql = xSql & " AND Evento = 'S-2300'"
        xSql = xSql & " AND cadIni = 'S'"
        xSql = xSql & " AND tpAmb = " & gTipoAmbAtualeSocial
        xSql = xSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        oRs = HSIS.BDConexao.Execute(xSql)

        Do While Not oRs.EOF

            lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(oRs.Fields("NroFilial").Value, "000#", 0, 0))


            oRs.MoveNext()

        Loop


Rotina_Fim:
        If Not oRs Is Nothing Then oRs.Close()
        oRs = Nothing
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Rotina_Erro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaVinculo", 0)

        Resume Rotina_Fim

    End Sub
End Class
