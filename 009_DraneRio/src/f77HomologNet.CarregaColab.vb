' Fills the employee check list from rescission selections and converts absence entries into whole
' days. sCarregaColab first validates the screen and refreshes the area, lotação, person-type and
' rescission-cause filter arrays through the fSel routines. It then builds one SQL query from the
' selected companies plus fMontaSqlCond's conditions, and lists each returned row. fBuscaFaltas
' nets one month of absence entries against the deducting rubric and scales the result by the
' person's monthly schedule hours.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Friend Class f77HomologNet
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Loaded per person in fBuscaFaltas; its monthly hours drive the conversion to days.
    ''' </summary>
    Private oQH As o76CargaHoraria

    Private RubFalta As Short 'código da rubrica de faltas
    Private RubDedFalta As Short 'Código da que deduz (Ex.: DSR)

    Private Function fBuscaFaltas(ByRef pDtFimAqs As String) As Double
        Dim sDtIniAqs As String = ""
        Dim iDias As Double, iDiasTmp As Double
        Dim fQH As Single
        Dim sHor As String = ""

        On Error GoTo Trata_Erro

        ' The search window starts one month before pDtFimAqs.
        sDtIniAqs = DateAdd6("m", -1, pDtFimAqs)

        iDias = oModObj.CR_fBuscaFaltas(dsetgro.Fields("grtCodPessoa").Value, 12, 0, RubFalta, "", "", sDtIniAqs)
        iDiasTmp = oModObj.CR_fBuscaFaltas(dsetgro.Fields("grtCodPessoa").Value, 12, 0, RubDedFalta, "", "", sDtIniAqs)

        ' Entries of the deducting rubric cancel absence entries, and a negative net is clamped to
        ' zero.
        iDias = iDias - iDiasTmp

        If iDias < 0 Then
            iDias = 0

        End If

        'garantir que só vai pegar as faltas a partir do quadro de horário
        'validado para o exercício em vigor
        If iDias > 0 Then
            'busca qh válido
            sHor = oModObj.CR_f76GetCodHorario(dsetgro.Fields("grtCodPessoa").Value)

            If oQH.CR_Busca(HSIS.BDConexao, sHor) Then
                fQH = oQH.CR_QHMensal

            Else
                ' When no schedule is found, 220 monthly hours are assumed.
                fQH = 220

            End If

            If fQH > 0 Then
                If HSIS.CustomID = "CST0016" Then
                    ' For this client, 220 becomes 240, so a day is 8 hours instead of 7.3333.
                    If fQH = 220 Then fQH = 240
                End If

                ' Divides by daily hours (monthly / 30). Example: 22 with 220 gives 22 / 7.3333 =
                ' 3.0000, and with 240 it gives 22 / 8 = 2.7500.
                iDias = Format6((iDias / (fQH / 30)), "##0.0000", 0, 0)

            End If

        End If

        iDias = oLib.CR_fTrunca(iDias, 0)

        fBuscaFaltas = iDias

        Exit Function

' Any runtime error returns 0 after the error is reported.
Trata_Erro:
        fBuscaFaltas = 0
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaFaltas")

    End Function

    Private Sub sCarregaColab(ByRef pLstColab As VBLibrary.VB6CheckedListBox)
        Dim iRetorno As Short

        Dim sSql As String = ""
        Dim sCondicao As String = ""
        Dim sDtAux As String = ""
        Dim sDtAdm As String = ""
        Dim lRs As ADODB.Recordset
        Dim bRetorno As Boolean
        Dim i As Short

        On Error GoTo Trata_Erro1

        If Not fConsistPrinc() Then
            Exit Sub

        End If

        ' Refreshes the filter arrays before the query is built; vtCodArea is checked below.
        fSelArea()
        fSelLotacao()
        fSelTpPess()
        fSelCauResc()

        IdInicio = 1
        EmpSel = ""

        ' Each selected company adds the trimmed text before its first '-', quoted and followed by
        ' a comma, e.g. "'001',"; the next statement cuts the trailing comma.
        For i = 0 To lstEmpresa.ListCount - 1
            If lstEmpresa.Selected(i) Then
                EmpSel = EmpSel & "'" & Trim(Left(lstEmpresa.List(i), InStr(1, lstEmpresa.List(i), "-") - 1)) & "',"
            End If
        Next i

        EmpSel = Left(EmpSel, Len6(EmpSel) - 1)

        sSql = "SELECT mteCodEmpresa, mteNomeExtenso, mteNroMatrExterno, mteCodPessoa, mteNroFilial,"
        sSql = sSql & " SELECAO_RESCISAO.*"

        sSql = sSql & " FROM FICHAFINANC_HEADER, SELECAO_RESCISAO, PESSOA_FIS_FUNC, MATRICULA_EXTERNA,"
        sSql = sSql & " PESSOA_FUNC, PESSOA_PESS, PESSOA_FISICA, GPRS, FILIAL"

        ' The area table is joined only when vtCodArea holds entries beyond its first slot.
        If UBound6(vtCodArea, 1) > 0 Then
            sSql = sSql & " , CAD_AREA_LOTACAO "
        End If

        sSql = sSql & " WHERE mteCodEmpresa  in " & "(" & EmpSel & ")"

        bRetorno = fMontaSqlCond(sCondicao)
        ' A failed condition build leaves the list untouched.
        If Not bRetorno Then Exit Sub

        sSql = sSql & sCondicao

        sSql = sSql & " ORDER BY mteNroFilial, mteNroMatrExterno ASC"

        lRs = HSIS.BDConexao.Execute(sSql)

        pLstColab.Clear()

        While Not lRs.EOF

            ' With the box checked, a person is listed only if their contract end reaches one year
            ' after admission.
            If chkColabMais1Ano.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
                If lRs.Fields("rscNroDiasAviso").Value <> 0 Then
                    If lRs.Fields("rscAvisoIndenizado").Value = 1 Then
                        ' For indemnified notice, the end is start plus days minus one, so 30 days
                        ' from day X ends on X+29; otherwise the stored notice end is used, or the
                        ' rescission date when there is no notice.
                        sDtAux = DateAdd6("d", lRs.Fields("rscNroDiasAviso").Value - 1, lRs.Fields("rscInicAvisoPrevio").Value)
                    Else
                        sDtAux = lRs.Fields("rscFimAvisoPrevio").Value
                    End If
                Else
                    sDtAux = lRs.Fields("rscDataRescisao").Value
                End If

                sDtAdm = DateAdd6("yyyy", 1, lRs.Fields("rscDataAdmissao").Value)
                iRetorno = DateDiff6("d", sDtAdm, sDtAux, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)

                ' Zero or positive means the end falls on or after the admission anniversary.
                If iRetorno >= 0 Then

                    ' The person code follows 200 spaces, padded to width 10, so it sits at the
                    ' end of the item text, out of view.
                    pLstColab.AddItem(lRs.Fields("mteCodEmpresa").Value & "  -  " & lRs.Fields("mteNroMatrExterno").Value & "  -  " & lRs.Fields("mteNomeExtenso").Value & "  (Filial: " & lRs.Fields("mteNroFilial").Value & ")" & Space(200) & oLib.CR_fAjustaDireita(lRs.Fields("mteCodPessoa").Value, 10, ""), -1)

                End If

            Else
                pLstColab.AddItem(lRs.Fields("mteCodEmpresa").Value & "  -  " & lRs.Fields("mteNroMatrExterno").Value & "  -  " & lRs.Fields("mteNomeExtenso").Value & "  (Filial: " & lRs.Fields("mteNroFilial").Value & ")" & Space(200) & oLib.CR_fAjustaDireita(lRs.Fields("mteCodPessoa").Value, 10, ""), -1)

            End If

            lRs.MoveNext()

        End While

' Normal completion also reaches here, so the recordset is closed on both paths.
Trata_Erro:

        If Not lRs Is Nothing Then
            lRs.Close()

        End If

        lRs = Nothing

        Exit Sub

Trata_Erro1:
        iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Colaboradores")

        ' A handler answer of 5 resumes after the failing statement; any other answer jumps to
        ' cleanup.
        If iRetorno = 5 Then
            Resume Next

        Else
            Resume Trata_Erro

        End If

    End Sub


    Private Function fSelLotacao()
        Dim i As Short, NumLoc As Short

        ' Slot 0 stays unused; selected codes fill indexes 1 upward, so UBound equals the
        ' selection count.
        NumLoc = 0
        ReDim Preserve vLotacao(NumLoc)

        If lstLotac.SelCount > 0 Then
            For i = 0 To lstLotac.ListCount - 1
                If lstLotac.Selected(i) Then
                    NumLoc = NumLoc + 1
                    ReDim Preserve vLotacao(NumLoc)
                    vLotacao(NumLoc) = Trim(Mid(lstLotac.List(i), 1, InStr(lstLotac.List(i), "-") - 1))
                End If
            Next
        End If

    End Function
End Class
