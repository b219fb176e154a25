' Lookup helpers that each build one SQL statement, run it on HSIS.BDConexao, read the first
' returned row and hand one or more columns back as a return value or ByRef output. Text keys are
' embedded between single quotes with each quote doubled, while numeric keys are appended
' directly. Most functions route both success and error paths to a FimPrc label that closes the
' recordset. On failure they return an empty string, 0, -1 or False, some after reporting through
' oErr.CR_TrataErros. Several take the table name itself from the caller in pAssunto.
Imports VBLibrary.VB6VariantMethods

Partial Class o77CRLib

    ''' <summary>
    ''' Returns a code for one person from HIST_COD_GFIP: the newest row dated on or before pDataF,
    ''' reading hcgOcorrencia when pCampo is 0 or hcgCategTrab when pCampo is 1; any other pCampo
    ''' leaves pCodOcorrGfip empty. The result is True whenever the query ran, even with no matching
    ''' row, so callers must test pCodOcorrGfip for emptiness; False comes only after an error has
    ''' been reported through oErr.
    ''' </summary>
    Public Function CR_fGetCodOcorrGFIP(ByVal pCodPessoa As Object, ByVal pDataI As Object, ByVal pDataF As Object, ByRef pCodOcorrGfip As String, Optional ByVal pCampo As Short = 0) As Boolean
        Dim RsTempo As ADODB.Recordset
        Dim wSql As String = ""

        On Error GoTo TrataErro
        CR_fGetCodOcorrGFIP = False
        pCodOcorrGfip = ""

        wSql = "SELECT * FROM HIST_COD_GFIP "
        ' CLng makes a non-numeric pCodPessoa raise a conversion error, which jumps to TrataErro
        ' before any query runs.
        wSql = wSql & " WHERE hcgCodPessoa = " & CLng(pCodPessoa)

        ' Only an upper date bound is applied; the date is turned into SQL text by
        ' oLib.CR_FormatData using HSIS.BDClasse.
        wSql = wSql & " AND hcgDataCodigo <= " & oLib.CR_FormatData(pDataF, HSIS.BDClasse)

        ' Descending order puts the newest qualifying row first, and only that row is read.
        ' Example: rows dated at three points, two of them not after pDataF, yield the later of
        ' those two.
        wSql = wSql & " ORDER BY hcgDataCodigo DESC"

        RsTempo = HSIS.BDConexao.Execute(wSql)
        If Not RsTempo.EOF Then
            If pCampo = 0 Then
                If Not IsNull6(RsTempo.Fields("hcgOcorrencia").Value) Then
                    pCodOcorrGfip = Trim(RsTempo.Fields("hcgOcorrencia").Value)
                End If
            ElseIf pCampo = 1 Then
                If Not IsNull6(RsTempo.Fields("hcgCategTrab").Value) Then
                    pCodOcorrGfip = Trim(RsTempo.Fields("hcgCategTrab").Value)
                End If
            End If
        End If

        CR_fGetCodOcorrGFIP = True

' Both the normal path and Resume FimPrc from the handler land here, so the recordset is closed on
' either path.
FimPrc:
        If Not RsTempo Is Nothing Then
            RsTempo.Close()
        End If
        RsTempo = Nothing
        Exit Function

TrataErro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Ocorrência GFIP")
        CR_fGetCodOcorrGFIP = False
        Resume FimPrc
    End Function

    ''' <summary>
    ''' Looks up pCodAssunto in the table named by pAssunto and returns cadGrauInstESocial when
    ''' pEsoCodNovo is 1, otherwise cadCodRAIS; a Null column, a missing row or any error gives an
    ''' empty string.
    ''' </summary>
    Public Function CR_fGetCodPteCarac(ByRef pAssunto As String, ByRef pCodAssunto As Object, Optional ByRef pEsoCodNovo As Short = 0) As String
        Dim RsTempo As ADODB.Recordset
        Dim wSql As String = ""

        On Error GoTo TrataErro
        CR_fGetCodPteCarac = ""

        ' pAssunto is concatenated verbatim as the table name, so every table passed in must have
        ' cadCodDetAssunto plus the column read below.
        wSql = "SELECT * FROM " & pAssunto
        ' Prefixing "" turns a Nothing or Null key into an empty string before quotes are doubled;
        ' for example O'B is sent as 'O''B'.
        wSql = wSql & " WHERE cadCodDetAssunto='" & Replace("" & pCodAssunto, "'", "''") & "'"

        RsTempo = HSIS.BDConexao.Execute(wSql)

        If Not RsTempo.EOF Then

            If pEsoCodNovo = 1 Then
                CR_fGetCodPteCarac = If(IsNull6(RsTempo.Fields("cadGrauInstESocial").Value), "", RsTempo.Fields("cadGrauInstESocial").Value)
            Else
                CR_fGetCodPteCarac = If(IsNull6(RsTempo.Fields("cadCodRAIS").Value), "", RsTempo.Fields("cadCodRAIS").Value)
            End If

        End If

FimPrc:
        If Not RsTempo Is Nothing Then
            RsTempo.Close()
        End If
        RsTempo = Nothing
        Exit Function

' Errors are not reported here; the caller just receives an empty string.
TrataErro:
        CR_fGetCodPteCarac = ""
        Resume FimPrc
    End Function

    ''' <summary>
    ''' Returns conDenominacao of the TRN_CONCEITO row with the given code, restricted to rows whose
    ''' conCategoria is 0, or an empty string when none matches or the query fails.
    ''' </summary>
    Public Function CR_fGetConceito(pCodConc As String) As String
        Dim RsTempo As ADODB.Recordset
        Dim wSql As String = ""

        On Error GoTo TrataErro
        wSql = "SELECT * FROM TRN_CONCEITO"
        wSql = wSql & " WHERE conCodConceito='" & Replace(pCodConc, "'", "''") & "'"
        wSql = wSql & " AND conCategoria=0"
        RsTempo = HSIS.BDConexao.Execute(wSql)
        If RsTempo.EOF Then
            CR_fGetConceito = ""
        Else
            CR_fGetConceito = RsTempo.Fields("conDenominacao").Value
        End If

FimPrc:
        If Not RsTempo Is Nothing Then
            RsTempo.Close()
        End If
        RsTempo = Nothing
        Exit Function

TrataErro:
        CR_fGetConceito = ""
        Resume FimPrc
    End Function

    ''' <summary>
    ''' Returns ccoCodContabilExportado of the CONTA_CONTABIL row that matches all four keys, or an
    ''' empty string when none matches or an error occurs.
    ''' </summary>
    Public Function CR_fGetContaMDO(ByVal pEmpCtbl As String, ByVal pCodPlano As String, ByVal pContaMestra As String, ByVal pCodMDO As String) As String
        Dim RsTemp As ADODB.Recordset
        Dim wSQL As String = ""

        On Error GoTo TrataErro
        wSQL = "SELECT * FROM CONTA_CONTABIL"
        wSQL = wSQL & " WHERE ccoCodEmpresa ='" & Replace(pEmpCtbl, "'", "''") & "'"
        wSQL = wSQL & " AND ccoCodPlanoContas ='" & Replace(pCodPlano, "'", "''") & "'"
        wSQL = wSQL & " AND ccoCodContaEstrutMestra ='" & Replace(pContaMestra, "'", "''") & "'"
        wSQL = wSQL & " AND ccoCaracFuncCodMaoObra ='" & Replace(pCodMDO, "'", "''") & "'"
        RsTemp = HSIS.BDConexao.Execute(wSQL)
        If RsTemp.EOF Then
            CR_fGetContaMDO = ""
        Else
            ' Concatenating with "" turns a Null column into an empty string.
            CR_fGetContaMDO = "" & RsTemp.Fields("ccoCodContabilExportado").Value
        End If
FimPrc:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function
TrataErro:
        CR_fGetContaMDO = ""
        Resume FimPrc
    End Function

    ''' <summary>
    ''' Returns the trimmed vccCodCentroResultado linked to a company and cost centre in
    ''' VINC_CENTRO_RESULTADO, or an empty string when no link exists or the lookup fails.
    ''' </summary>
    Public Function CR_fGetCResultado(pEmp As String, pCodCCusto As Object) As String
        Dim RsTemp As ADODB.Recordset
        Dim wSQL As String = ""

        On Error GoTo TrataErro

        wSQL = "SELECT * FROM VINC_CENTRO_RESULTADO "
        wSQL = wSQL & " WHERE vccCodEmpresa = '" & Replace(pEmp, "'", "''") & "' "
        wSQL = wSQL & " AND vccCodCentroCusto = '" & Replace("" & pCodCCusto, "'", "''") & "'"

        RsTemp = HSIS.BDConexao.Execute(wSQL)

        If RsTemp.EOF Then
            CR_fGetCResultado = ""
        Else
            CR_fGetCResultado = Trim(RsTemp.Fields("vccCodCentroResultado").Value)
        End If

FimPrc:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function

TrataErro:
        CR_fGetCResultado = ""
        Resume FimPrc

    End Function

    ''' <summary>
    ''' Returns cadDenominacao for pCodAssunto from the caller-named table pAssunto, or an empty
    ''' string on no match or error.
    ''' </summary>
    Public Function CR_fGetDescrCarac(pAssunto As String, ByVal pCodAssunto As String) As String
        Dim RsTempo As ADODB.Recordset
        Dim wSql As String = ""

        On Error GoTo TrataErro
        CR_fGetDescrCarac = ""

        wSql = "SELECT * FROM " & pAssunto
        wSql = wSql & " WHERE cadCodDetAssunto='" & Replace(pCodAssunto, "'", "''") & "'"

        RsTempo = HSIS.BDConexao.Execute(wSql)


        If Not RsTempo.EOF Then
            CR_fGetDescrCarac = RsTempo.Fields("cadDenominacao").Value
        End If

FimPrc:
        If Not RsTempo Is Nothing Then
            RsTempo.Close()
        End If
        RsTempo = Nothing
        Exit Function

TrataErro:
        CR_fGetDescrCarac = ""
        Resume FimPrc
    End Function

    ''' <summary>
    ''' Copies Telefone and Email of a CAD_CNES row into the ByRef outputs. Unlike the GFIP lookup,
    ''' True means a row was actually found; both outputs are cleared first, so they are empty on
    ''' False.
    ''' </summary>
    Public Function CR_f77BuscaInfoCNES(ByVal pCodCNES As Object, ByRef pFormaContato As String, ByRef pEmail As String) As Boolean
        Dim RsTempo As ADODB.Recordset
        Dim wSql As String = ""

        On Error GoTo TrataErro
        CR_f77BuscaInfoCNES = False
        pFormaContato = ""
        pEmail = ""

        wSql = "SELECT * FROM CAD_CNES WHERE codCNES = '" & Replace("" & pCodCNES, "'", "''") & "'"
        RsTempo = HSIS.BDConexao.Execute(wSql)

        If Not RsTempo.EOF Then
            ' "" & turns Null contact fields into empty strings, so a found row may still return
            ' True with empty outputs.
            pFormaContato = "" & RsTempo.Fields("Telefone").Value
            pEmail = "" & RsTempo.Fields("Email").Value
            CR_f77BuscaInfoCNES = True
        End If

FimPrc:
        If Not RsTempo Is Nothing Then
            RsTempo.Close()
        End If
        RsTempo = Nothing
        Exit Function

TrataErro:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Inf.CNES")
        CR_f77BuscaInfoCNES = False
        Resume FimPrc
    End Function

    ''' <summary>
    ''' Fills pCodAssuntoRet and pDenominacaoRet from the caller-named table. With an empty
    ''' pCodAssunto the WHERE clause is omitted and the ascending order returns the row with the
    ''' lowest cadCodDetAssunto. The return value is only set on a found row, so it keeps the
    ''' Boolean default False otherwise, and the outputs then keep whatever the caller passed in.
    ''' </summary>
    Public Function CR_fGetDescrCaracPadrao(pAssunto As String, pCodAssunto As String, ByRef pCodAssuntoRet As String, ByRef pDenominacaoRet As String) As Boolean
        Dim RsTemp As ADODB.Recordset
        Dim wSql As String = ""

        On Error GoTo TrataErro

        wSql = "SELECT * FROM " & pAssunto
        If pCodAssunto <> "" Then
            wSql = wSql & " WHERE cadCodDetAssunto='" & Replace(pCodAssunto, "'", "''") & "'"
        End If
        wSql = wSql & " ORDER BY cadCodDetAssunto ASC"

        RsTemp = HSIS.BDConexao.Execute(wSql)
        If Not RsTemp.EOF Then
            pCodAssuntoRet = RsTemp.Fields("cadCodDetAssunto").Value
            pDenominacaoRet = RsTemp.Fields("cadDenominacao").Value
            CR_fGetDescrCaracPadrao = True
        End If
FimPrc:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function
' Errors are swallowed without a report and the function returns False.
TrataErro:
        Resume FimPrc
    End Function


    ''' <summary>
    ''' pTipoDescr chooses the text. 1 joins the four DescrSumaria columns and 3 joins the four
    ''' DescrRequis columns, both from the first CES_CARGO_DESCRICAO row. 2 joins every
    ''' CES_CARGO_DESCR_DET segment of the cargo. True is returned even when no row exists, with
    ''' pDescrCargo empty.
    ''' </summary>
    Public Function CR_fGetDescrCargo(ByVal pEmp As String, ByVal pCodcargo As String, ByVal pTipoDescr As Short, ByRef pDescrCargo As String) As Boolean
        '1=Sumária, 2=Detalhada, 3=Requisitos
        Dim RsTemp As ADODB.Recordset
        Dim wSql As String = ""
        Dim wTexto As String

        On Error GoTo TrataErro
        CR_fGetDescrCargo = False

        pDescrCargo = ""
        ' Types 1 and 3 share one query and differ only in which columns are read; only 1, 2 and 3
        ' build a statement.
        Select Case pTipoDescr
            Case 1, 3
                wSql = "SELECT * FROM CES_CARGO_DESCRICAO "
                wSql = wSql & " WHERE CodEmpresa='" & Replace(pEmp, "'", "''") & "'"
                wSql = wSql & " AND CodCargo='" & Replace(pCodcargo, "'", "''") & "'"
            Case 2
                wSql = "SELECT * FROM CES_CARGO_DESCR_DET "
                wSql = wSql & " WHERE CodEmpresa='" & Replace(pEmp, "'", "''") & "'"
                wSql = wSql & " AND CodCargo='" & Replace(pCodcargo, "'", "''") & "'"
                wSql = wSql & " ORDER BY NroSegmento ASC "
        End Select
        RsTemp = HSIS.BDConexao.Execute(wSql)
        If Not RsTemp.EOF Then
            If pTipoDescr = 1 Then
                ' Each column is joined through "" &, so Null parts contribute nothing, and the
                ' pieces are joined with no separator.
                pDescrCargo = "" & RsTemp.Fields("DescrSumaria").Value & RsTemp.Fields("DescrSumaria1").Value & RsTemp.Fields("DescrSumaria2").Value & RsTemp.Fields("DescrSumaria3").Value
            ElseIf pTipoDescr = 2 Then
                pDescrCargo = ""
                ' Segments arrive sorted by NroSegmento, so the text is rebuilt in segment order;
                ' segments "AB" then "CD" give "ABCD".
                Do While Not RsTemp.EOF
                    wTexto = "" & RsTemp.Fields("TextoSegmento").Value
                    pDescrCargo = pDescrCargo & wTexto
                    RsTemp.MoveNext()
                Loop
            ElseIf pTipoDescr = 3 Then
                pDescrCargo = "" & RsTemp.Fields("DescrRequis1").Value & RsTemp.Fields("DescrRequis2").Value & RsTemp.Fields("DescrRequis3").Value & RsTemp.Fields("DescrRequis4").Value
            End If
        End If
        CR_fGetDescrCargo = True

FimPrc:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function

TrataErro:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Descrição do Cargo")
        CR_fGetDescrCargo = False
        Resume FimPrc

    End Function

    ''' <summary>
    ''' Joins slcDescricaoAtividade with its three continuation columns from the SAU_LOTACAO_CARGO
    ''' row of the company and function, returning an empty string on no row or error.
    ''' </summary>
    Public Function CR_fGetDescrFuncao(ByVal pEmp As String, ByVal pCodFuncao As Short) As String
        Dim RsTemp As ADODB.Recordset
        Dim wSql As String = ""
        Dim wAtividade As String = ""

        On Error GoTo TrataErro
        CR_fGetDescrFuncao = ""

        wSql = "SELECT * FROM SAU_LOTACAO_CARGO "
        wSql = wSql & " WHERE slcCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        wSql = wSql & " AND slcCodFuncao = " & pCodFuncao
        RsTemp = HSIS.BDConexao.Execute(wSql)

        If Not RsTemp.EOF Then
            wAtividade = RsTemp.Fields("slcDescricaoAtividade").Value
            ' Continuation columns are appended only when not Null, each directly after the
            ' previous text with no separator.
            If Not IsNull6(RsTemp.Fields("slcDescricaoAtividade1").Value) Then
                wAtividade = wAtividade & RsTemp.Fields("slcDescricaoAtividade1").Value
            End If
            If Not IsNull6(RsTemp.Fields("slcDescricaoAtividade2").Value) Then
                wAtividade = wAtividade & RsTemp.Fields("slcDescricaoAtividade2").Value
            End If
            If Not IsNull6(RsTemp.Fields("slcDescricaoAtividade3").Value) Then
                wAtividade = wAtividade & RsTemp.Fields("slcDescricaoAtividade3").Value
            End If

            CR_fGetDescrFuncao = wAtividade
        End If

FimPrc:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function

TrataErro:
        CR_fGetDescrFuncao = ""
        Resume FimPrc
    End Function

    ''' <summary>
    ''' pTipo 0 reads hisDenominacao from HISTORICO_CONTABIL; any other value reads cplComplemento
    ''' from COMPL_HISTORICO, with pCodHist matched against that table's code column.
    ''' </summary>
    Public Function CR_fGetDescrHistCtbl(ByVal pEmp As String, ByVal pCodHist As Short, ByVal pTipo As Short) As String
        Dim RsTemp As ADODB.Recordset
        Dim wSql As String = ""

        ' On Error Resume Next means a failing step is skipped rather than handled, and no error
        ' reaches the caller.
        On Error Resume Next
        If pTipo = 0 Then
            wSql = "SELECT * FROM HISTORICO_CONTABIL "
            wSql = wSql & " WHERE hisCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
            wSql = wSql & " AND hisCodhistorico = " & pCodHist
        Else
            wSql = "SELECT * FROM COMPL_HISTORICO "
            wSql = wSql & " WHERE cplCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
            wSql = wSql & " AND cplCodComplHistorico = " & pCodHist
        End If
        RsTemp = HSIS.BDConexao.Execute(wSql)

        If RsTemp.EOF Then
            CR_fGetDescrHistCtbl = ""
        Else
            If pTipo = 0 Then
                CR_fGetDescrHistCtbl = RsTemp.Fields("hisDenominacao").Value
            Else
                CR_fGetDescrHistCtbl = RsTemp.Fields("cplComplemento").Value
            End If
        End If

        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing

    End Function

    ''' <summary>
    ''' Returns tpmDenominacao of the TIPO_MOVIMENTACAO row for pTpMov, or an empty string on no
    ''' match; errors are skipped through On Error Resume Next.
    ''' </summary>
    Public Function CR_fGetDescrTpMov(ByRef pTpMov As Object) As String
        Dim RsTemp As ADODB.Recordset
        Dim wSql As String = ""

        On Error Resume Next
        wSql = "SELECT * FROM TIPO_MOVIMENTACAO WHERE tpmCodTipMovim = '" & Replace("" & pTpMov, "'", "''") & "'"
        RsTemp = HSIS.BDConexao.Execute(wSql)
        If RsTemp.EOF Then
            CR_fGetDescrTpMov = ""
        Else
            CR_fGetDescrTpMov = RsTemp.Fields("tpmDenominacao").Value
        End If
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        wSql = ""

    End Function

    ''' <summary>
    ''' Returns pfuDtInicioContrato as an Object: the column value when PESSOA_FUNC has the person,
    ''' otherwise the string "", so callers must test for "" before treating it as a date.
    ''' </summary>
    Public Function CR_fGetDtAdm(ByVal pCodPessoa As Integer) As Object
        Dim RsTemp As ADODB.Recordset
        Dim wSql As String = ""

        On Error GoTo TrataErro
        CR_fGetDtAdm = ""

        wSql = "SELECT pfuDtInicioContrato FROM PESSOA_FUNC "
        wSql = wSql & " WHERE pfuCodPessoa = " & pCodPessoa

        RsTemp = HSIS.BDConexao.Execute(wSql)
        If Not RsTemp.EOF Then
            CR_fGetDtAdm = RsTemp.Fields("pfuDtInicioContrato").Value
        End If

FimPrc:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function

TrataErro:
        CR_fGetDtAdm = ""
        Resume FimPrc
    End Function

    ''' <summary>
    ''' Same contract as CR_fGetDtAdm, reading pfiDataNascim from PESSOA_FISICA: the value when
    ''' found, "" on no row or error.
    ''' </summary>
    Public Function CR_fGetDtNascim(ByVal pCodPessoa As Integer) As Object
        Dim RsTemp As ADODB.Recordset
        Dim wSql As String = ""

        On Error GoTo TrataErro
        CR_fGetDtNascim = ""

        wSql = "SELECT pfiDataNascim FROM PESSOA_FISICA "
        wSql = wSql & " WHERE pfiCodPessoa = " & pCodPessoa
        RsTemp = HSIS.BDConexao.Execute(wSql)
        If Not RsTemp.EOF Then
            CR_fGetDtNascim = RsTemp.Fields("pfiDataNascim").Value
        End If

FimPrc:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function

TrataErro:
        CR_fGetDtNascim = ""
        Resume FimPrc
    End Function

    ''' <summary>
    ''' Returns the birth date of dependent pNroDep of the person as a String, or "" when no such
    ''' dependent exists; the handler only closes up and returns.
    ''' </summary>
    Public Function CR_fGetDtNascimDep(ByVal pCodPessoa As Integer, ByVal pNroDep As Short) As String
        Dim RsTempo As ADODB.Recordset
        Dim wSql As String = ""

        On Error GoTo TrataErro
        CR_fGetDtNascimDep = ""

        wSql = "SELECT * FROM DEPENDENTE "
        wSql = wSql & " WHERE depCodPessoa=" & pCodPessoa
        wSql = wSql & " AND depNroDepend=" & pNroDep
        RsTempo = HSIS.BDConexao.Execute(wSql)
        If Not RsTempo.EOF Then
            CR_fGetDtNascimDep = RsTempo.Fields("depDataNascDep").Value
        End If

FimPrc:
        If Not RsTempo Is Nothing Then
            RsTempo.Close()
        End If
        RsTempo = Nothing
        Exit Function

TrataErro:
        Resume FimPrc
    End Function

    ''' <summary>
    ''' Reads mteCodEmpresa from the first MATRICULA_EXTERNA row of the person; with several rows,
    ''' which one comes first is not fixed by this query.
    ''' </summary>
    Public Function CR_fGetEmpresaPessoa(ByVal pCodPessoa As Integer) As String
        Dim RsTemp As ADODB.Recordset
        Dim wSql As String = ""

        On Error GoTo TrataErro
        CR_fGetEmpresaPessoa = ""
        wSql = "SELECT * FROM MATRICULA_EXTERNA "
        wSql = wSql & " WHERE mteCodPessoa = " & pCodPessoa

        RsTemp = HSIS.BDConexao.Execute(wSql)
        If Not RsTemp.EOF Then
            CR_fGetEmpresaPessoa = RsTemp.Fields("mteCodEmpresa").Value
        End If

FimPrc:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function

TrataErro:
        CR_fGetEmpresaPessoa = ""
        Resume FimPrc
    End Function

    ''' <summary>
    ''' Returns sinEstabilLicMater of the sindicato as a Short, with 0 for an unknown code or a Null
    ''' column; errors are skipped through On Error Resume Next.
    ''' </summary>
    Public Function CR_fGetEstabilSindicato(ByVal pCodSind As String) As Short
        Dim RsTemp As ADODB.Recordset

        On Error Resume Next
        Dim wSql As String = "SELECT * FROM SINDICATO "
        CR_fGetEstabilSindicato = 0
        wSql = wSql & " WHERE sinCodSindicato = '" & Replace(pCodSind, "'", "''") & "'"

        RsTemp = HSIS.BDConexao.Execute(wSql)
        If RsTemp.EOF Then
            CR_fGetEstabilSindicato = 0
        Else
            If Not IsNull6(RsTemp.Fields("sinEstabilLicMater").Value) Then
                CR_fGetEstabilSindicato = RsTemp.Fields("sinEstabilLicMater").Value
            Else
                CR_fGetEstabilSindicato = 0
            End If
        End If

        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If

        RsTemp = Nothing

    End Function

    ''' <summary>
    ''' Returns the evlEstoque of a line for one company and filial, or 0 when no row exists or an
    ''' error occurs; an error is first reported with the filial and line in its text.
    ''' </summary>
    Public Function CR_fGetEstqVlTrans(ByVal pCodEmpresa As String, ByVal pCodLinha As String, ByRef pNroFilial As Short) As Double
        Dim RsTemporario As ADODB.Recordset
        Dim wSql As String = ""

        On Error GoTo TrataErro
        CR_fGetEstqVlTrans = 0

        wSql = "SELECT * FROM ESTQ_VALE_TRANSP WHERE evlCodLinha = '" & Replace(pCodLinha, "'", "''") & "'"
        wSql = wSql & " AND  evlCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        wSql = wSql & " AND evlNroFilial = " & pNroFilial

        RsTemporario = HSIS.BDConexao.Execute(wSql)
        If Not RsTemporario.EOF Then
            ' Prefixing 0 & makes a Null stock the string "0" instead of an error, and a value
            ' such as 12 becomes "012" before oLib.CR_FFormataValor formats it.
            CR_fGetEstqVlTrans = oLib.CR_fFormataValor(0 & RsTemporario.Fields("evlEstoque").Value)
        End If

FimPrc:
        If Not RsTemporario Is Nothing Then
            RsTemporario.Close()
        End If
        RsTemporario = Nothing
        wSql = ""
        Exit Function

TrataErro:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Estoque - Filial: " & pNroFilial & " Linha: " & pCodLinha)
        CR_fGetEstqVlTrans = 0
        Resume FimPrc
    End Function

    ''' <summary>
    ''' Returns pesNroFilial from PESSOA_PESS; -1 marks no row or a failed lookup, so it stays
    ''' distinct from a filial numbered 0.
    ''' </summary>
    Public Function CR_fGetFilialPessoa(ByVal pCodPessoa As Integer) As Short
        Dim RsTemp As ADODB.Recordset
        Dim wSql As String = ""

        On Error GoTo TrataErro
        CR_fGetFilialPessoa = -1
        wSql = "SELECT pesNroFilial FROM PESSOA_PESS "
        wSql = wSql & " WHERE pesCodPessoa = " & pCodPessoa

        RsTemp = HSIS.BDConexao.Execute(wSql)
        If Not RsTemp.EOF Then
            CR_fGetFilialPessoa = RsTemp.Fields("pesNroFilial").Value
        End If

FimPrc:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function

TrataErro:
        CR_fGetFilialPessoa = -1
        Resume FimPrc

    End Function

End Class
