' Fetches the latest exported, receipted S-1020 lotação record for a company, lotação code and
' key, and copies its columns into the form's H-prefixed fields, setting bHistAnterior to show
' whether such a prior record was found. It also sets the column alignment of GridHeader.
' sBuscaHistorico clears every H field first and then fills them only from the newest qualifying
' row, so callers always see either that row's values or blanks. Errors go to a shared handler
' whose answer decides whether the failing statement is retried, skipped or abandoned.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports ADODB


Friend Partial Class f77ESOS1020TabLotacoes
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Reads the newest row matching the given keys and copies it into the H fields, setting
    ''' bHistAnterior on every normal exit; pNroFilial is not used in the query. The fields are
    ''' shared form state, so anything reading them after this call sees only this call's result.
    ''' </summary>
    Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodLotacao As String, _
    ByVal pidChvLotacao As String)

        Dim sSql As String
        Dim FuncErro As Short, rs As ADODB.Recordset

        ' From here any runtime error jumps to LeftErr, where the shared handler decides how
        ' execution continues.
        On Error GoTo LeftErr

        ' Every H field is reset before the query, so an exit through either early branch leaves
        ' them blank (HtpLotacao zero) rather than holding values from an earlier call.
        HdtIniValidade = ""
        HdtFimValidade = ""
        HtpLotacao = 0
        HtpInscEstab = ""
        HnrInscEstab = ""
        Hfpas = ""
        HcodTerceiros = ""
        HtpInscContratante = ""
        HnrInscContratante = ""
        HtpInscProprietario = ""
        HnrInscProprietario = ""
        HcodProcJudTerc = ""
        HcodProcJudTerc0 = ""
        ' The judicial-process fields come in ten numbered groups, 0 to 9, each with a process
        ' code, process number and suspension code.
        HnrProcJud0 = ""
        HcodSusp0 = ""
        HcodProcJudTerc1 = ""
        HnrProcJud1 = ""
        HcodSusp1 = ""
        HcodProcJudTerc2 = ""
        HnrProcJud2 = ""
        HcodSusp2 = ""
        HcodProcJudTerc3 = ""
        HnrProcJud3 = ""
        HcodSusp3 = ""
        HcodProcJudTerc4 = ""
        HnrProcJud4 = ""
        HcodSusp4 = ""
        HcodProcJudTerc5 = ""
        HnrProcJud5 = ""
        HcodSusp5 = ""
        HcodProcJudTerc6 = ""
        HnrProcJud6 = ""
        HcodSusp6 = ""
        HcodProcJudTerc7 = ""
        HnrProcJud7 = ""
        HcodSusp7 = ""
        HcodProcJudTerc8 = ""
        HnrProcJud8 = ""
        HcodSusp8 = ""
        HcodProcJudTerc9 = ""
        HnrProcJud9 = ""
        HcodSusp9 = ""
        HnroRecibo = ""

        ' The three key values are embedded as SQL string literals, with each single quote doubled
        ' first. For example, a code of A'1 becomes 'A''1', so the quote stays inside the literal.
        sSql = "SELECT * FROM ESO_S1020_TAB_LOTACAO"
        sSql = sSql & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        sSql = sSql & " AND codLotacao = '" & Replace(pCodLotacao, "'", "''") & "'"
        sSql = sSql & " AND idChvLotacao = '" & Replace(pidChvLotacao, "'", "''") & "'"

        ' Only rows already marked as exported ('S') count as history.
        sSql = sSql & " AND Exportado = 'S'"
        ' The environment type is appended without quotes, so it is compared as a number against
        ' tpAmb.
        sSql = sSql & " AND tpAmb = " & CStr(CR77LibWS_eSocial.gTipoAmbAtualeSocial)
        ' A row counts only if it has a receipt number. When BDClasse is anything other than 1, an
        ' empty-string receipt is excluded as well.
        sSql = sSql & " AND nroRecibo Is not Null"
        If (CR77LibLogin.HSIS.BDClasse <> 1) Then
            sSql = sSql & " AND nroRecibo <> '' "
        End If
        'ORDER BY
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"

        ' Rows come back newest first, by generation date, then time, then receipt number
        ' descending for ties. Only the first row is ever read, so that ordering alone picks the
        ' record used.
        rs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        ' No qualifying row means no prior history, and the H fields keep the blank values set
        ' above.
        If rs.EOF Then
            bHistAnterior = False
            rs.Close()
            Exit Sub
        Else
            ' If the newest row has Operacao E or A, it is treated as if there were no history.
            ' The method exits with the fields still blank and does not look at older rows.
            If rs.Fields("Operacao").Value = "E" Or rs.Fields("Operacao").Value = "A" Then
                bHistAnterior = False
                rs.Close()
                Exit Sub
            End If

            ' Reaching this point means the newest row is usable, and every field below is copied
            ' from it.
            bHistAnterior = True

            ' Each column follows the same pattern: a database null becomes an empty string, and
            ' any other value is assigned directly, so VB converts it implicitly to the field's
            ' type.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("dtIniValidade").Value) Then
                HdtIniValidade = ""
            Else
                HdtIniValidade = rs.Fields("dtIniValidade").Value
            End If

            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("dtFimValidade").Value) Then
                HdtFimValidade = ""
            Else
                HdtFimValidade = rs.Fields("dtFimValidade").Value
            End If

            ' tpLotacao is the one numeric field here, so its null default is 0 instead of an
            ' empty string.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("tpLotacao").Value) Then
                HtpLotacao = 0
            Else
                HtpLotacao = rs.Fields("tpLotacao").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("tpInscEstab").Value) Then
                HtpInscEstab = ""
            Else
                HtpInscEstab = rs.Fields("tpInscEstab").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrInscEstab").Value) Then
                HnrInscEstab = ""
            Else
                HnrInscEstab = rs.Fields("nrInscEstab").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("fpas").Value) Then
                Hfpas = ""
            Else
                Hfpas = rs.Fields("fpas").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codTerceiros").Value) Then
                HcodTerceiros = ""
            Else
                HcodTerceiros = rs.Fields("codTerceiros").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("tpInscContratante").Value) Then
                HtpInscContratante = ""
            Else
                HtpInscContratante = rs.Fields("tpInscContratante").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrInscContratante").Value) Then
                HnrInscContratante = ""
            Else
                HnrInscContratante = rs.Fields("nrInscContratante").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("tpInscProprietario").Value) Then
                HtpInscProprietario = ""
            Else
                HtpInscProprietario = rs.Fields("tpInscProprietario").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrInscProprietario").Value) Then
                HnrInscProprietario = ""
            Else
                HnrInscProprietario = rs.Fields("nrInscProprietario").Value
            End If

            ' Process group 0. Groups 1 to 9 below repeat the same three null-guarded copies with
            ' their own column suffix.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codProcJudTerc0").Value) Then
                HcodProcJudTerc0 = ""
            Else
                HcodProcJudTerc0 = rs.Fields("codProcJudTerc0").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrProcJud0").Value) Then
                HnrProcJud0 = ""
            Else
                HnrProcJud0 = rs.Fields("nrProcJud0").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codSusp0").Value) Then
                HcodSusp0 = ""
            Else
                HcodSusp0 = rs.Fields("codSusp0").Value
            End If

            ' Process group 1.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codProcJudTerc1").Value) Then
                HcodProcJudTerc1 = ""
            Else
                HcodProcJudTerc1 = rs.Fields("codProcJudTerc1").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrProcJud1").Value) Then
                HnrProcJud1 = ""
            Else
                HnrProcJud1 = rs.Fields("nrProcJud1").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codSusp1").Value) Then
                HcodSusp1 = ""
            Else
                HcodSusp1 = rs.Fields("codSusp1").Value
            End If

            ' Process group 2.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codProcJudTerc2").Value) Then
                HcodProcJudTerc2 = ""
            Else
                HcodProcJudTerc2 = rs.Fields("codProcJudTerc2").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrProcJud2").Value) Then
                HnrProcJud2 = ""
            Else
                HnrProcJud2 = rs.Fields("nrProcJud2").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codSusp2").Value) Then
                HcodSusp2 = ""
            Else
                HcodSusp2 = rs.Fields("codSusp2").Value
            End If

            ' Process group 3.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codProcJudTerc3").Value) Then
                HcodProcJudTerc3 = ""
            Else
                HcodProcJudTerc3 = rs.Fields("codProcJudTerc3").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrProcJud3").Value) Then
                HnrProcJud3 = ""
            Else
                HnrProcJud3 = rs.Fields("nrProcJud3").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codSusp3").Value) Then
                HcodSusp3 = ""
            Else
                HcodSusp3 = rs.Fields("codSusp3").Value
            End If

            ' Process group 4.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codProcJudTerc4").Value) Then
                HcodProcJudTerc4 = ""
            Else
                HcodProcJudTerc4 = rs.Fields("codProcJudTerc4").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrProcJud4").Value) Then
                HnrProcJud4 = ""
            Else
                HnrProcJud4 = rs.Fields("nrProcJud4").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codSusp4").Value) Then
                HcodSusp4 = ""
            Else
                HcodSusp4 = rs.Fields("codSusp4").Value
            End If

            ' Process group 5.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codProcJudTerc5").Value) Then
                HcodProcJudTerc5 = ""
            Else
                HcodProcJudTerc5 = rs.Fields("codProcJudTerc5").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrProcJud5").Value) Then
                HnrProcJud5 = ""
            Else
                HnrProcJud5 = rs.Fields("nrProcJud5").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codSusp5").Value) Then
                HcodSusp5 = ""
            Else
                HcodSusp5 = rs.Fields("codSusp5").Value
            End If

            ' Process group 6.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codProcJudTerc6").Value) Then
                HcodProcJudTerc6 = ""
            Else
                HcodProcJudTerc6 = rs.Fields("codProcJudTerc6").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrProcJud6").Value) Then
                HnrProcJud6 = ""
            Else
                HnrProcJud6 = rs.Fields("nrProcJud6").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codSusp6").Value) Then
                HcodSusp6 = ""
            Else
                HcodSusp6 = rs.Fields("codSusp6").Value
            End If

            ' Process group 7.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codProcJudTerc7").Value) Then
                HcodProcJudTerc7 = ""
            Else
                HcodProcJudTerc7 = rs.Fields("codProcJudTerc7").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrProcJud7").Value) Then
                HnrProcJud7 = ""
            Else
                HnrProcJud7 = rs.Fields("nrProcJud7").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codSusp7").Value) Then
                HcodSusp7 = ""
            Else
                HcodSusp7 = rs.Fields("codSusp7").Value
            End If

            ' Process group 8.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codProcJudTerc8").Value) Then
                HcodProcJudTerc8 = ""
            Else
                HcodProcJudTerc8 = rs.Fields("codProcJudTerc8").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrProcJud8").Value) Then
                HnrProcJud8 = ""
            Else
                HnrProcJud8 = rs.Fields("nrProcJud8").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codSusp8").Value) Then
                HcodSusp8 = ""
            Else
                HcodSusp8 = rs.Fields("codSusp8").Value
            End If

            ' Process group 9, the last group read.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codProcJudTerc9").Value) Then
                HcodProcJudTerc9 = ""
            Else
                HcodProcJudTerc9 = rs.Fields("codProcJudTerc9").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nrProcJud9").Value) Then
                HnrProcJud9 = ""
            Else
                HnrProcJud9 = rs.Fields("nrProcJud9").Value
            End If
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("codSusp9").Value) Then
                HcodSusp9 = ""
            Else
                HcodSusp9 = rs.Fields("codSusp9").Value
            End If

            ' The receipt number is copied under the same null guard as the other columns.
            If VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("nroRecibo").Value) Then
                HnroRecibo = ""
            Else
                HnroRecibo = rs.Fields("nroRecibo").Value
            End If


' The error handler resumes at this label, placed just before the shared cleanup. An abandoned
' error therefore still reaches the recordset close below.
FechaTudo:
        End If

        ' The recordset is closed here only on the success path and after a handled error. The two
        ' early exits close it themselves before leaving. If Execute itself failed, rs is still
        ' Nothing, which this check guards.
        If Not rs Is Nothing Then
            rs.Close()
        End If

        rs = Nothing

        Exit Sub
' The error number, its message and the routine name are passed to the shared handler, and its
' return value picks the recovery.
LeftErr:
        FuncErro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "BuscaHistorico")
        ' vbRetry re-runs the statement that failed, and vbIgnore continues with the statement
        ' after it. Any other answer falls through to FechaTudo, which releases the recordset and
        ' leaves.
        Select Case FuncErro
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select
        Resume FechaTudo
        Resume

    End Sub

    ''' <summary>
    ''' Sets the alignment of each GridHeader column from 0 through 62, one statement per index.
    ''' Adding, removing or reordering grid columns means editing the matching lines here.
    ''' </summary>
    Public Sub sAlinhaCamposDetalhe()

        'DADOS CADASTRAIS
        GridHeader.ColAlignment(0) = 5
        GridHeader.ColAlignment(1) = 5
        GridHeader.ColAlignment(2) = 5
        GridHeader.ColAlignment(3) = 5
        ' Columns 4, 18, 21 and 25 break the run of 5s with the value 2.
        GridHeader.ColAlignment(4) = 2
        GridHeader.ColAlignment(5) = 5
        GridHeader.ColAlignment(6) = 5
        GridHeader.ColAlignment(7) = 5
        GridHeader.ColAlignment(8) = 5
        GridHeader.ColAlignment(9) = 5
        GridHeader.ColAlignment(10) = 5
        GridHeader.ColAlignment(11) = 5
        GridHeader.ColAlignment(12) = 5
        GridHeader.ColAlignment(13) = 5
        GridHeader.ColAlignment(14) = 5
        GridHeader.ColAlignment(15) = 5
        GridHeader.ColAlignment(16) = 5
        GridHeader.ColAlignment(17) = 5
        GridHeader.ColAlignment(18) = 2
        GridHeader.ColAlignment(19) = 5
        GridHeader.ColAlignment(20) = 5
        GridHeader.ColAlignment(21) = 2
        GridHeader.ColAlignment(22) = 5
        GridHeader.ColAlignment(23) = 5
        GridHeader.ColAlignment(24) = 5
        GridHeader.ColAlignment(25) = 2
        GridHeader.ColAlignment(26) = 5
        GridHeader.ColAlignment(27) = 5
        GridHeader.ColAlignment(28) = 5
        GridHeader.ColAlignment(29) = 5
        GridHeader.ColAlignment(30) = 5
        GridHeader.ColAlignment(31) = 5
        GridHeader.ColAlignment(32) = 5
        GridHeader.ColAlignment(33) = 5
        ' From column 34 through the last one, 62, every column uses 2.
        GridHeader.ColAlignment(34) = 2
        GridHeader.ColAlignment(35) = 2
        GridHeader.ColAlignment(36) = 2
        GridHeader.ColAlignment(37) = 2
        GridHeader.ColAlignment(38) = 2
        GridHeader.ColAlignment(39) = 2
        GridHeader.ColAlignment(40) = 2
        GridHeader.ColAlignment(41) = 2
        GridHeader.ColAlignment(42) = 2
        GridHeader.ColAlignment(43) = 2
        GridHeader.ColAlignment(44) = 2
        GridHeader.ColAlignment(45) = 2
        GridHeader.ColAlignment(46) = 2
        GridHeader.ColAlignment(47) = 2
        GridHeader.ColAlignment(48) = 2
        GridHeader.ColAlignment(49) = 2
        GridHeader.ColAlignment(50) = 2
        GridHeader.ColAlignment(51) = 2
        GridHeader.ColAlignment(52) = 2
        GridHeader.ColAlignment(53) = 2
        GridHeader.ColAlignment(54) = 2
        GridHeader.ColAlignment(55) = 2
        GridHeader.ColAlignment(56) = 2
        GridHeader.ColAlignment(57) = 2
        GridHeader.ColAlignment(58) = 2
        GridHeader.ColAlignment(59) = 2
        GridHeader.ColAlignment(60) = 2
        GridHeader.ColAlignment(61) = 2
        GridHeader.ColAlignment(62) = 2

    End Sub

End Class
