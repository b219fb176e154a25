' Builds the fixed-width header (A) and establishment (B) records for the CAGED export, and
' handles the pick-list, report-preview and select-all buttons on the same form. fGeraRegA and
' fGeraRegB fill the form-level RegA and RegB structures from shared form state: the competence
' date lsDtCompet, the sequence vrNrSeq, the address fields and the opTpProc company/branch
' choice. Each method returns 0 on success and -1 after an unrecovered error. The preview report
' uses the same chkGlobal and sCodEmp choice as record B to decide whether to filter by company.
Partial Friend Class f77Caged40
    Inherits VBLibrary.VB6Form

    Private Sub cmdPlst_Click(ByRef Index As Short)
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Connection settings are copied from the login session on each click, so the pick list
        ' always queries the current database. The list type is set to SQL first; index 0 then
        ' switches it to a fixed list named RACACOR.
        PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
        PL1.DBConexao = CR77LibLogin.HSIS.BDConexao

        PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLSQL
        PL1.Indice = Index
        Select Case Index
            Case 0
                PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLFixo
                PL1.Titulo = "Raça/Cor"
                PL1.Sql = "RACACOR"
        End Select

        ' Ativa runs only after type, index, title and source are all set.
        PL1.Ativa()
    End Sub
    Private Sub cmdRelEsp_Click() Handles cmdRelEsp.Click
        On Error GoTo Trata_Erro
        CR77LibRelats.CR_s77SetRPreviewDim(Report1, "Geração Caged")

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Report1.LogOnServer(CR77Lib.CR_oRegConexao.FonteDados, CR77Lib.CR_oRegConexao.UserID, CR77Lib.CR_oRegConexao.UserPWD)

        ' When the global box is checked, an empty selection formula lets the report cover every
        ' company. Otherwise it is limited to sCodEmp.
        If chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
            Report1.SelectionFormula = ""
        Else
            Report1.SelectionFormula = "{CAGED_ESPELHO.cgeCodEmpresa} = '" & sCodEmp & "'"
        End If

        ' Formula slots 0 and 1 receive the company name and the competence date as quoted
        ' literals.
        Report1.SetFormula("NomEmpr" & "= '" & CR77LibLogin.HSIS.NomeEmpresa & "'", 0)
        Report1.SetFormula("Compet" & "= '" & lsDtCompet & "'", 1)
        Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rrescg", False, 0)

        ' A false result from Action(1) means the report did not run. The report's own error code
        ' and message are then shown instead of going through the error handler.
        If Report1.Action(1) Then
        Else
            Dim Resp As Short = CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, MsgBoxStyle.Critical, "Impressão", CR77LibErro.TCR_TratErro.crErrLig)
        End If
saida:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Trata_Erro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Impressão")
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub
    Private Sub CmdSelTodos_Click() Handles cmdSelTodos.Click
        Dim i As Short
        ' With an empty list, the loop body never runs.
        For i = 0 To lstTpPes.ListCount - 1
            lstTpPes.Selected(i) = True
        Next
    End Sub

    Private Function fGeraRegA() As Short
        On Error GoTo TrataErros



        ' Each field is first blank- or zero-filled to its layout width, so a field keeps a valid
        ' default if an assignment below is skipped by Resume Next.
        RegA.cgaTpReg = Space(1)
        RegA.cgaTpLayout = Space(5)
        RegA.cgaFiller0 = Space(2)
        RegA.cgaMeio = VBLibrary.VB6Methods.String6(1, "0")
        RegA.cgaMes = VBLibrary.VB6Methods.String6(2, "0")
        RegA.cgaAno = VBLibrary.VB6Methods.String6(4, "0")
        RegA.cgaAltera = VBLibrary.VB6Methods.String6(1, "0")
        RegA.cgaNumSeq = VBLibrary.VB6Methods.String6(5, "0")
        RegA.cgaTpIdent = VBLibrary.VB6Methods.String6(1, "0")
        RegA.cgaIdentif = VBLibrary.VB6Methods.String6(14, "0")
        RegA.cgaNomEmp = Space(35)
        RegA.cgaEndEmp = Space(40)
        RegA.cgaCEP = VBLibrary.VB6Methods.String6(8, "0")
        RegA.cgaEstado = Space(2)
        RegA.cgaDDD = VBLibrary.VB6Methods.String6(4, "0")
        RegA.cgaFone = VBLibrary.VB6Methods.String6(8, "0")
        RegA.cgaRamal = VBLibrary.VB6Methods.String6(5, "0")
        RegA.cgaTotRegB = VBLibrary.VB6Methods.String6(5, "0")
        RegA.cgaTotRegC = VBLibrary.VB6Methods.String6(5, "0")
        RegA.cgaFiller1 = Space(92)


        RegA.cgaTpReg = "A"
        RegA.cgaTpLayout = "L2009"
        RegA.cgaFiller0 = Space(2)
        RegA.cgaMeio = "2"
        ' lsDtCompet is read as yyyymm. For example, "202403" gives month "03" and year "2024".
        RegA.cgaMes = Mid(lsDtCompet, 5, 2)
        RegA.cgaAno = Mid(lsDtCompet, 1, 4)

        ' alt_ender "1" becomes code "2"; any other value, including empty, becomes "1".
        If alt_ender = "1" Then
            RegA.cgaAltera = "2"
        Else
            RegA.cgaAltera = "1"
        End If

        ' Format pads the sequence to five digits, so 7 becomes "00007".
        RegA.cgaNumSeq = VBLibrary.VB6Methods.Format6(vrNrSeq, "00000", 0, 0)
        ' Option 0 identifies the company from the login session; any other option uses the branch
        ' type and name.
        If opTpProc(0).Value = True Then
            RegA.cgaTpIdent = tipo_inscr
            RegA.cgaNomEmp = CR77Lib.oLib.CR_fEliminaAcentos(CR77LibLogin.HSIS.NomeEmpresa, True)
        Else
            RegA.cgaTpIdent = tipoFilial
            RegA.cgaNomEmp = CR77Lib.oLib.CR_fEliminaAcentos(NomeFilial, True)
        End If
        ' Left-padding with zeros and keeping the rightmost 14 characters fixes the width. "123"
        ' becomes "00000000000123", and a longer value loses its leading characters.
        RegA.cgaIdentif = Strings.Right("00000000000000" & inscr_filial_conv, 14)
        RegA.cgaEndEmp = CR77Lib.oLib.CR_fEliminaAcentos(rua & " " & numero & " " & complem, True)
        RegA.cgaCEP = VBLibrary.VB6Methods.Format6(cep, "00000000", 0, 0)
        RegA.cgaEstado = CR77Lib.oLib.CR_fEliminaAcentos(estado, True)
        RegA.cgaDDD = VBLibrary.VB6Methods.Format6(dddtelef, "0000", 0, 0)

        RegA.cgaFone = VBLibrary.VB6Methods.Format6(nroTelef, "00000000", 0, 0)
        RegA.cgaRamal = VBLibrary.VB6Methods.Format6(ramalTelef, "00000", 0, 0)
        ' Both record totals stay at zeros here.
        RegA.cgaTotRegB = VBLibrary.VB6Methods.String6(5, "0")
        RegA.cgaTotRegC = VBLibrary.VB6Methods.String6(5, "0")
        RegA.cgaFiller1 = Space(92)

        Exit Function
TrataErros:
        Dim iResp As Short = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-A")
        ' CR_TrataErros returns the user's choice: 4 retries the failing line, 5 skips it, and
        ' anything else falls through to return -1.
        Select Case iResp
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraRegA = -1
    End Function

    Private Function fGeraRegB() As Short
        Dim iResp As Short
        Dim lsNomEmpr As String = ""

        On Error GoTo TrataErros

        RegB.cgbTpReg = Space(1)
        RegB.cgbTpIdent = VBLibrary.VB6Methods.String6(1, "0")
        RegB.cgbIdentif = VBLibrary.VB6Methods.String6(14, "0")
        RegB.cgbNumSeq = VBLibrary.VB6Methods.String6(5, "0")
        RegB.cgb1aDecla = VBLibrary.VB6Methods.String6(1, "0")
        RegB.cgbAlteracao = VBLibrary.VB6Methods.String6(1, "0")
        RegB.cgbCEP = VBLibrary.VB6Methods.String6(8, "0")
        RegB.cgbFiller0 = Space(5)
        RegB.cgbNomEmp = Space(40)
        RegB.cgbEndEmp = Space(40)
        RegB.cgbBairro = Space(20)
        RegB.cgbEstado = Space(2)
        RegB.cgb1Dia = VBLibrary.VB6Methods.String6(5, "0")
        RegB.cgbEmprPeqMicro = Space(1)
        RegB.cgbAtvEcSubClasse = VBLibrary.VB6Methods.String6(7, "0")
        RegB.cgbDDD = VBLibrary.VB6Methods.String6(4, "0")
        RegB.cgbFone = VBLibrary.VB6Methods.String6(8, "0")
        RegB.cgbEmail = Space(50)
        RegB.cgbFiller1 = Space(27)

        RegB.cgbTpReg = "B"
        If opTpProc(0).Value = True Then
            ' The identifier type follows the same company/branch choice as record A, but the
            ' identifier below comes from inscr_empr.
            RegB.cgbTpIdent = tipo_inscr
        Else
            RegB.cgbTpIdent = tipoFilial
        End If
        RegB.cgbIdentif = Strings.Right("00000000000000" & inscr_empr, 14)
        RegB.cgbNumSeq = VBLibrary.VB6Methods.Format6(vrNrSeq, "00000", 0, 0)
        RegB.cgb1aDecla = prim_declar
        ' ult_declar "1" takes precedence and gives "3". Only otherwise does alt_ender choose
        ' between "2" and "1".
        If ult_declar = "1" Then
            RegB.cgbAlteracao = "3"
        Else
            If alt_ender = "1" Then
                RegB.cgbAlteracao = "2"
            Else
                RegB.cgbAlteracao = "1"
            End If
        End If
        RegB.cgbCEP = VBLibrary.VB6Methods.Format6(cep, "00000000", 0, 0)
        RegB.cgbFiller0 = Space(5)
        If opTpProc(0).Value = True Then
            ' For the company path, an unchecked global box uses the login company's name. A
            ' checked box looks the name up by sCodEmp.
            If chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                RegB.cgbNomEmp = CR77Lib.oLib.CR_fEliminaAcentos(CR77LibLogin.HSIS.NomeEmpresa, True)
            Else
                lsNomEmpr = CR77Lib.oModObj.CR_fBuscaEmpNome(sCodEmp)
                RegB.cgbNomEmp = CR77Lib.oLib.CR_fEliminaAcentos(lsNomEmpr, True)
            End If
        Else
            RegB.cgbNomEmp = CR77Lib.oLib.CR_fEliminaAcentos(NomeFilial, True)
        End If
        RegB.cgbEndEmp = CR77Lib.oLib.CR_fEliminaAcentos(rua & " " & numero & " " & complem, True)
        RegB.cgbBairro = CR77Lib.oLib.CR_fEliminaAcentos(bairro, True)
        RegB.cgbEstado = CR77Lib.oLib.CR_fEliminaAcentos(estado, True)
        RegB.cgb1Dia = VBLibrary.VB6Methods.String6(5, "0")
        ' Only the first character of emprPeqMicro is kept; an empty value yields an empty field.
        RegB.cgbEmprPeqMicro = Strings.Left(emprPeqMicro, 1)
        ' The activity code is zero-padded to seven digits.
        RegB.cgbAtvEcSubClasse = VBLibrary.VB6Methods.Format6(cod_ativ, "0000000", 0, 0)
        ' Phone, DDD and e-mail are always written as zeros or blanks in record B, whatever the
        ' form holds.
        RegB.cgbDDD = VBLibrary.VB6Methods.String6(4, "0")
        RegB.cgbFone = VBLibrary.VB6Methods.String6(8, "0")
        RegB.cgbEmail = Space(50)
        RegB.cgbFiller1 = Space(27)

        Exit Function
TrataErros:
        iResp = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-B")
        ' Same retry, skip or fail handling as record A, reported under the CAGED-B caption.
        Select Case iResp
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraRegB = -1
    End Function

End Class
