' Fills the list controls of this form from the database through the HSIS connection, using oLib
' for SQL helpers and oErr for messages. sCarregaListaAltContrSemVinc turns the competence typed
' in txeCompet into a first-to-last-day date range and lists the distinct generations of the
' cteAltContrSemVinc event in that month. sCarregaDados fills one lstDados list, chosen by index,
' with branches, lotações or person types. sMarcaDesmarcaTodos sets every item of a checked list
' to one state. Both loaders close their recordset and restore the mouse pointer at SAIDA, whether
' they succeed or fail.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Class f77ESOS2205AltCadVinc
    Inherits VBLibrary.VB6Form

    Private Sub sCarregaListaAltContrSemVinc()
        On Error GoTo Trata_Erro

        Dim Rst As ADODB.Recordset
        Dim mSQL As String

        'UPGRADE_WARNING: Dim pCompet pode gerar um resultado inesperado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0E19CBC7-E74C-480D-8B4E-BD18F6EF8FD9"'
        'UPGRADE_WARNING: Dim pUltDiaMes pode gerar um resultado inesperado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0E19CBC7-E74C-480D-8B4E-BD18F6EF8FD9"'
        Dim pCompet, pUltDiaMes As Object
        Dim pStr As String
        Dim pUltDiaMesEsocial As Short

        'UPGRADE_WARNING: Dim pAno pode gerar um resultado inesperado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0E19CBC7-E74C-480D-8B4E-BD18F6EF8FD9"'
        Dim pAno As Short, pMes As Short

        ' Export and iExclGeracao are reset on every call, so they stay off when the competence is
        ' invalid or no generation is found.
        cmdExportacao.Enabled = False
        iExclGeracao = False

        ' ClipText holds only the typed digits; six digits are read as year (first four) and month
        ' (last two), so "201302" gives pAno 2013 and pMes 2. Any other length loads nothing.
        If Len(txeCompet.ClipText) = 6 Then
            pStr = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)

            '08/02/2013 - Demais Validações da Competência
            If oLib.CR_fValidaCompetencia(pStr) Then
                X = oErr.CR_Msg(535, vbCritical, "Crítica")
                txeCompet.SetFocus()
                GoTo SAIDA
            End If

            pAno = CShort(Strings.Left(txeCompet.ClipText, 4))
            pMes = CShort(Strings.Right(txeCompet.ClipText, 2))
            ' For month 2 of 2013, pCompet becomes "01/02/2013"; if CR_fUltimoDiaMes gives 28,
            ' pUltDiaMes becomes "28/02/2013". Both bound the query below.
            pCompet = Format6("01/" & Format6(pMes, "0#", 0, 0) & "/" & pAno, "dd/mm/yyyy", 0, 0)
            pUltDiaMesEsocial = oLib.CR_fUltimoDiaMes(pMes, pAno)
            pUltDiaMes = Format6(pUltDiaMesEsocial & "/" & Format6(pMes, "0#", 0, 0) & "/" & pAno, "dd/mm/yyyy", 0, 0)

            sMontaGrid()

            ' The list is cleared only after the grid is rebuilt, so generations from a previous
            ' competence never remain mixed with new ones.
            lstLista.Clear()

            'UPGRADE_WARNING: Dim pTotReg pode gerar um resultado inesperado. Clique aqui para obter mais informacoes: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0E19CBC7-E74C-480D-8B4E-BD18F6EF8FD9"'
            Dim pTotReg As Short

            mSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            mSQL = mSQL & " FROM " & oLib.CR_fGetOwner(HSIS.BDClasse) & "ESO_CAD_TRABALHADOR"


            ' Single quotes in the company code are doubled so the literal stays inside its
            ' quotes.
            mSQL = mSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
            mSQL = mSQL & " AND Evento = '" & cteAltContrSemVinc & "'"



            ' Both bounds are inclusive, so generations on the first and the last day of the month
            ' are listed.
            mSQL = mSQL & " AND DataGeracao <= " & oLib.CR_FormatData(CStr(pUltDiaMes), HSIS.BDClasse)
            mSQL = mSQL & " AND DataGeracao >= " & oLib.CR_FormatData(CStr(pCompet), HSIS.BDClasse)
            ' Rows are limited to the test environment code when the current eSocial environment
            ' is test; otherwise the production code is used.
            mSQL = mSQL & " AND tpAmb = " & IIf(gTipoAmbAtualeSocial = CR77LibWS_eSocial.iCOD_TESTE_AMB_eSocial, CStr(CR77LibWS_eSocial.iCOD_TESTE_AMB_eSocial), CStr(CR77LibWS_eSocial.iCOD_PRODU_AMB_eSocial))
            ' Newest generations come first, so the loop reads from the most recent backwards.
            mSQL = mSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

            Rst = HSIS.BDConexao.Execute(mSQL)

            If Not Rst.EOF Then
                pTotReg = 0

                While Not Rst.EOF
                    ' Each item reads "date - time - branch", with the branch number formatted by
                    ' "000#", e.g. 1 shown as "0001".
                    lstLista.AddItem(Rst.Fields("DataGeracao").Value & " - " & Rst.Fields("HoraGeracao").Value & " - " & Format6(Rst.Fields("NroFilial").Value, "000#", 0, 0), -1)

                    '08/02/2013 - Verifica se as gerações estão no mês da Competência
                    'Pois podem existir geração do mês seguinte já que as alterações cadastrais retroagem e enviam a rubrica de salário do mês posterior.
                    'Se existir uma geração do mês posterior, não adiciona o registro no Combo de Gerações a serem canceladas
                    If DateDiff6("d", Rst.Fields("DataGeracao").Value, pCompet, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                        ' The row has already been added before this check; reaching here stops
                        ' reading once a DataGeracao earlier than pCompet is met.
                        Exit While
                    End If

                    Rst.MoveNext()

                    pTotReg = pTotReg + 1
                End While

            End If

        End If

SAIDA:
        ' Rst is still Nothing when the routine leaves before the query, so it is closed only if
        ' it was opened.
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        Rst = Nothing
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Trata_Erro:
        ' After the error is shown, control resumes at SAIDA so the recordset is still closed and
        ' the pointer restored.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaListaAlteraçõesContrSemVinc", 0)
        Resume SAIDA
    End Sub

    Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)

        Dim i As Short

        ' Hiding the list while items change avoids one redraw per item.
        pList.Visible = False

        For i = 0 To pList.ListCount - 1
            pList.Selected(i) = pSel
        Next i

        pList.Visible = True

        ' The first item is made current only when there is one; an empty list is left without a
        ' current index.
        If pList.ListCount > 0 Then
            pList.ListIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' pIndex picks both the table and the lstDados entry to refill; any other value queries
    ''' nothing and goes straight to SAIDA.
    ''' </summary>
    Private Sub sCarregaDados(ByRef pIndex As Short)

        Dim Rst As ADODB.Recordset
        Dim mSQL As String

        On Error GoTo Trata_Erro

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Select Case pIndex
            Case pFilial '0
                mSQL = "SELECT filCodEmpresa, filNroFilial, filNomeFilial"
                mSQL = mSQL & " FROM "
                mSQL = mSQL & oLib.CR_fGetOwner(HSIS.BDClasse) & "FILIAL"
                mSQL = mSQL & " WHERE "
                mSQL = mSQL & "filCodEmpresa ='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ' Only branches whose filHabilitado is 0 or null are listed.
                mSQL = mSQL & " AND (filHabilitado = 0 OR filHabilitado Is Null)"
                mSQL = mSQL & " ORDER BY "
                mSQL = mSQL & "filCodEmpresa ASC, filNroFilial ASC"
                Rst = HSIS.BDConexao.Execute(mSQL)
                lstDados(pIndex).Clear()
                While Not Rst.EOF
                    lstDados(pIndex).AddItem(oLib.CR_fAjustaDireita(CStr(Rst.Fields("filNroFilial").Value), 4, "0") & " - " & Rst.Fields("filNomeFilial").Value, -1)
                    ' ItemData keeps the raw branch number, so callers can read it without parsing
                    ' the display text.
                    lstDados(pIndex).ItemData(lstDados(pIndex).NewIndex) = Rst.Fields("filNroFilial").Value
                    Rst.MoveNext()
                End While

            Case pLotac '1
                mSQL = "SELECT lotCodLotacao, lotDenominacao"
                mSQL = mSQL & " FROM "
                mSQL = mSQL & oLib.CR_fGetOwner(HSIS.BDClasse) & "LOTACAO"
                mSQL = mSQL & " WHERE "
                ' Lotações are filtered by P_EmpLotac rather than by HSIS.CodEmpresa.
                mSQL = mSQL & "lotCodEmpresa = '" & Replace(P_EmpLotac, "'", "''") & "'"
                mSQL = mSQL & " AND (lotHabilitado = 0 OR lotHabilitado Is Null)"
                mSQL = mSQL & " ORDER BY "
                mSQL = mSQL & "lotCodEmpresa ASC, lotCodLotacao ASC"
                Rst = HSIS.BDConexao.Execute(mSQL)
                lstDados(pIndex).Clear()
                While Not Rst.EOF
                    ' The code is padded or cut to 17 characters so the denominations line up,
                    ' e.g. "ABC" becomes "ABC" followed by 14 spaces.
                    lstDados(pIndex).AddItem(Strings.Left(Rst.Fields("lotCodlotacao").Value & Space(17), 17) & " - " & Rst.Fields("lotDenominacao").Value, -1)
                    Rst.MoveNext()
                End While

            Case pTipoPess '2
                mSQL = "SELECT tppCodTipoPessoa, tppDenominacao"
                mSQL = mSQL & " FROM "
                mSQL = mSQL & oLib.CR_fGetOwner(HSIS.BDClasse) & "TIPO_PESSOA"
                mSQL = mSQL & " WHERE "
                ' Only person types flagged with tppESParticipaESocial = 1 are listed.
                mSQL = mSQL & " tppESParticipaESocial = 1"

                mSQL = mSQL & " ORDER BY "
                mSQL = mSQL & "tppCodTipoPessoa ASC"
                Rst = HSIS.BDConexao.Execute(mSQL)
                lstDados(pIndex).Clear()
                While Not Rst.EOF
                    lstDados(pIndex).AddItem(Rst.Fields("tppCodTipoPessoa").Value & " - " & Rst.Fields("tppDenominacao").Value, -1)
                    Rst.MoveNext()
                End While
        End Select

SAIDA:
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        'UPGRADE_NOTE: Objeto Rst não pode ser excluído. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Rst = Nothing
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Trata_Erro:
        X = oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Sub: sCarregaDados")
        ' When the error handler returns 5, execution continues at the statement after the failing
        ' one; any other answer ends the routine through SAIDA.
        If X = 5 Then
            Resume Next
        End If
        Resume SAIDA
    End Sub
End Class
