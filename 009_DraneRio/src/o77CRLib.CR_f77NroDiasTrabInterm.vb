' Reads personnel data through the shared ZENTATRA.BDConexao connection. Each function builds a
' SQL string, opens an ADODB recordset, copies fields into its return value or ByRef outputs, and
' closes the recordset at a common exit label. The main calculation counts the distinct days of a
' YYYYMM competence month that are covered by a person's intermittent contract periods, after
' oModObj resolves the CPF to one or more person codes. Two CPF lookups return 0, 1 or 2 for none,
' one or several matching codes. On an error each function reports through oErr and returns its
' zero, empty or False value.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Imports System.Math

Partial Friend Class o77CRLib


    ''' <summary>
    ''' Counts the distinct calendar days of competence lCompet that are covered by
    ''' RGL_HIST_CONV_INTERM periods of every person code found for the CPF. Each period is clipped
    ''' to the month, and its days are flagged in a 31-slot array, so overlapping periods count
    ''' once. Returns 0 when no person is found or on any error.
    ''' </summary>
    Public Function CR_f77NroDiasTrabInterm(ByVal pCodCpf As String, ByVal lCompet As Integer) As Short
        ' Slots 1 to 31 hold a 0/1 flag for each day of the month; slot 0 is never used.
        Dim mCod(31) As Short
        Dim mdDtIniMes As String
        Dim mI As Short
        Dim mRet As Short
        Dim mTotReg As ADODB.Recordset
        Dim mSql As String = ""
        Dim mVet() As String
        Dim I As Short
        Dim mdUltimoDiaMes As String
        Dim mIniAux As Short
        Dim mFimAux As Short
        Dim mTotDias As Short
        Dim montCodPessoa As String = ""
        Dim lTotReg As Integer
        On Error GoTo Erro_Verifica_dias


        CR_f77NroDiasTrabInterm = 0

        For mI = 1 To 31
            mCod(mI) = 0
        Next mI

        Dim lUltDia As Short
        Dim lMes As Short
        Dim lAno As Short
        ' For 202402 the left four characters give lAno = 2024 and the right two give "02", so
        ' lMes = 2. The value must have exactly six digits for this split to work.
        lAno = CShort(VB.Left(lCompet, 4))
        lMes = CShort(VB.Right(lCompet, 2))
        ' mdDtIniMes and mdUltimoDiaMes bound the month as dd/mm/yyyy text, e.g. 01/02/2024 and
        ' 29/02/2024 when CR_fUltimoDiaMes returns 29.
        mdDtIniMes = VB6Methods.Format6("01/" & VB6Methods.Format6(lMes, "0#", 0, 0) & "/" & CStr(lAno), "dd/mm/yyyy", 0, 0)
        lUltDia = oLib.CR_fUltimoDiaMes(lMes, lAno)
        mdUltimoDiaMes = VB6Methods.Format6(CStr(lUltDia) & "/" & VB6Methods.Format6(lMes, "0#", 0, 0) & "/" & CStr(lAno), "dd/mm/yyyy", 0, 0)


        ' A return of 0 ends the function with its initial result of 0. A return of 1 means one
        ' code, taken from lTotReg. Any other value means montCodPessoa holds a comma-separated
        ' list of codes.
        mRet = oModObj.CR_f77BuscaCodPessoaAtivaPeloCPF(pCodCpf, lTotReg, montCodPessoa)
        If mRet = 0 Then
            Exit Function
        End If

        If mRet = 1 Then
            ReDim mVet(0)
            mVet(0) = CStr(lTotReg)
        Else
            mVet = VB6Methods.Split6(montCodPessoa, ",", -1, CompareMethod.Binary)
        End If

        ' Every code's periods are merged into the same mCod flags, so days worked under several
        ' codes still count once.
        For I = 0 To VB6ArrayMethods.UBound6(mVet, 1)
            mSql = "SELECT * FROM RGL_HIST_CONV_INTERM"
            mSql = mSql & " WHERE hciCodPessoa = " & CInt(mVet(I))
            ' A period qualifies when it starts on or before the month's last day and ends on or
            ' after its first day, so periods that only partly cover the month are included.
            mSql = mSql & " AND hciDataInicio <= " & oLib.CR_FormatData(mdUltimoDiaMes, ZENTATRA.BDClasse)
            mSql = mSql & " AND hciDataFinal >= " & oLib.CR_FormatData(mdDtIniMes, ZENTATRA.BDClasse)
            mSql = mSql & " ORDER BY hciCodConv ASC"

            ' Closes the recordset left by the previous code before the variable is reused.
            If Not (mTotReg Is Nothing) Then
                mTotReg.Close()
                mTotReg = Nothing
            End If
            mTotReg = ZENTATRA.BDConexao.Execute(mSql)

            If Not mTotReg.EOF Then
                While Not mTotReg.EOF

                    ' Comparing dates as yyyy/mm/dd text keeps chronological order, because the
                    ' fields run from most to least significant with fixed widths.
                    If VB6Methods.Format6(mTotReg.Fields("hciDataInicio").Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(mdDtIniMes, "yyyy/mm/dd", 0, 0) Then
                        ' A period that starts before the month is clipped to day 1.
                        mIniAux = 1
                    Else
                        mIniAux = Day(CDate(mTotReg.Fields("hciDataInicio").Value))
                    End If

                    ' A period that ends after the month is clipped to the month's last day.
                    If VB6Methods.Format6(mTotReg.Fields("hciDataFinal").Value, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(mdUltimoDiaMes, "yyyy/mm/dd", 0, 0) Then
                        mFimAux = oLib.CR_fUltimoDiaMes(CShort(Month((mdUltimoDiaMes))), CShort(Year((mdUltimoDiaMes))))
                    Else
                        mFimAux = Day(CDate(mTotReg.Fields("hciDataFinal").Value))
                    End If

                    ' Example for 202402 with periods 10/01–15/02 and 10/02–20/02: the first marks
                    ' days 1–15 and the second marks 10–20, so the count below gives 20, not 26.
                    For mI = mIniAux To mFimAux
                        mCod(mI) = 1
                    Next mI

                    mTotReg.MoveNext()
                End While
            End If
        Next I

        mTotDias = 0

        ' Counts the flagged slots. Only days inside the clipped ranges are flagged, so the result
        ' cannot exceed the length of the month.
        For mI = 1 To 31
            If mCod(mI) = 1 Then
                mTotDias = mTotDias + 1
            End If
        Next mI

        CR_f77NroDiasTrabInterm = mTotDias

' Shared exit for both the normal path and the error path; it releases the recordset.
Sai:
        If Not (mTotReg Is Nothing) Then
            mTotReg.Close()
        End If
        mTotReg = Nothing
        mSql = ""
        Exit Function

' Reports through oErr, forces a result of 0, then resumes at the cleanup.
Erro_Verifica_dias:
        mRet = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica TipoPessoa Folha")
        CR_f77NroDiasTrabInterm = 0
        Resume Sai

    End Function

    ''' <summary>
    ''' Resolves a CPF to person codes joined with MATRICULA_EXTERNA and FICHAFINANC_HEADER. Returns
    ''' 0 when nothing matches, 1 when exactly one distinct code matches, and 2 when several do.
    ''' pCodPessoa gets the lowest code, and pListaCodPessoa gets all codes in ascending order,
    ''' separated by commas.
    ''' </summary>
    Public Function CR_f77BuscaCodPessoaAtivaFFPeloCPF(ByVal pCPFNumeroDigito As String, ByVal pSqlMV As String, ByRef pCodPessoa As Integer, ByRef pListaCodPessoa As String) As Short

        On Error GoTo Erro_Basico

        Dim mTotReg As ADODB.Recordset
        Dim mFROM As String = " FROM PESSOA_FISICA,  MATRICULA_EXTERNA, FICHAFINANC_HEADER "
        Dim mSqlAux As String = ""
        Dim mTot As Integer = 0

        pCodPessoa = 0
        pListaCodPessoa = ""

        ' Doubling single quotes keeps the CPF inside its SQL literal.
        mFROM = mFROM & "  WHERE pfiCPFNumeroDigito = '" & Replace(pCPFNumeroDigito, "'", "''") & "'"
        mFROM = mFROM & " AND mteCodPessoa=pfiCodPessoa"
        mFROM = mFROM & " AND pfiCodPessoa = fihCodPessoa"
        ' pSqlMV is appended verbatim after the join conditions and before any ORDER BY. It must
        ' therefore be empty or continue the WHERE clause, e.g. with a leading " AND ...".
        mFROM = mFROM & pSqlMV

        mSqlAux = "SELECT COUNT(1) AS TotReg" & mFROM

        mTotReg = ZENTATRA.BDConexao.Execute(mSqlAux)

        ' Prefixing "0" makes an empty count read as 0 and leaves numbers unchanged, e.g. "05"
        ' gives 5.
        If Val(0 & mTotReg.Fields("TotReg").Value) = 0 Then
            'Nao ha registros
            CR_f77BuscaCodPessoaAtivaFFPeloCPF = 0
            pCodPessoa = 0
        ElseIf Val(0 & mTotReg.Fields("TotReg").Value) > 1 Then
            '-- Retorna o primeiro elemento encontrado
            CR_f77BuscaCodPessoaAtivaFFPeloCPF = 2

            ' The count is of joined rows, not of persons, so one person with several matching
            ' rows also lands here; DISTINCT collapses those rows.
            mSqlAux = "SELECT DISTINCT pfiCodPessoa" & mFROM
            mSqlAux = mSqlAux & " ORDER BY pfiCodPessoa ASC"
            mTotReg.Close()
            mTotReg = Nothing
            mTotReg = ZENTATRA.BDConexao.Execute(mSqlAux)

            If Not mTotReg.EOF Then
                pCodPessoa = mTotReg.Fields("pfiCodPessoa").Value

                pListaCodPessoa = mTotReg.Fields("pfiCodPessoa").Value
                mTot = mTot + 1
                mTotReg.MoveNext()
                While Not mTotReg.EOF
                    pListaCodPessoa = pListaCodPessoa & ","
                    pListaCodPessoa = pListaCodPessoa & mTotReg.Fields("pfiCodPessoa").Value
                    mTotReg.MoveNext()
                    mTot = mTot + 1
                End While

                ' When all rows belonged to one person, the result is lowered from 2 to 1,
                ' matching the single-match case.
                If mTot = 1 Then
                    CR_f77BuscaCodPessoaAtivaFFPeloCPF = 1
                End If

            End If
        Else
            ' With exactly one joined row, that code fills both outputs.
            mSqlAux = "SELECT pfiCodPessoa" & mFROM
            mTotReg.Close()
            mTotReg = Nothing
            mTotReg = ZENTATRA.BDConexao.Execute(mSqlAux)
            If Not mTotReg.EOF Then
                CR_f77BuscaCodPessoaAtivaFFPeloCPF = 1
                pCodPessoa = mTotReg.Fields("pfiCodPessoa").Value
                pListaCodPessoa = mTotReg.Fields("pfiCodPessoa").Value
            End If
        End If

Sai:
        If Not (mTotReg Is Nothing) Then
            mTotReg.Close()
        End If
        mTotReg = Nothing
        Exit Function

Erro_Basico:

        ' pListaCodPessoa keeps whatever had been built before the error.
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CR_f77BuscaCodPessoaAtivaFFPeloCPF")
        CR_f77BuscaCodPessoaAtivaFFPeloCPF = 0
        pCodPessoa = 0
        Resume Sai

    End Function

    ''' <summary>
    ''' Returns 0, 1 or 2 like the other CPF lookup, counting PESSOA_FUNC contracts that began on or
    ''' before pDtFimVigencia. With several contracts the result stays 2, even when they all belong
    ''' to one person.
    ''' </summary>
    Public Function CR_f77BuscaCodPessoaAtivaPeloCPFAdmissao(ByVal pCPFNumeroDigito As String, ByVal pDtFimVigencia As Date, ByRef pCodPessoa As Integer) As Short
        '-- Busca o Codigo da pessoa pelo numero do cpf. Considera somente o ultimo contrato da pessoas.
        On Error GoTo Erro_Basico

        Dim mTotReg As ADODB.Recordset
        Dim mFROM As String = " FROM PESSOA_FISICA, PESSOA_FUNC"
        Dim mSqlAux As String = ""

        pCodPessoa = 0

        mFROM = mFROM & " WHERE pfiCPFNumeroDigito = '" & Replace(pCPFNumeroDigito, "'", "''") & "'"
        mFROM = mFROM & " AND pfiCodPessoa=pfuCodPessoa"
        ' Contracts that start after pDtFimVigencia are ignored.
        mFROM = mFROM & " AND pfuDtInicioContrato <= " & oLib.CR_FormatData(pDtFimVigencia, ZENTATRA.BDClasse)

        mSqlAux = "SELECT COUNT(1) AS TotReg" & mFROM

        mTotReg = ZENTATRA.BDConexao.Execute(mSqlAux)

        If Val(0 & mTotReg.Fields("TotReg").Value) = 0 Then
            'Nao ha registros
            CR_f77BuscaCodPessoaAtivaPeloCPFAdmissao = 0
            pCodPessoa = 0
        ElseIf Val(0 & mTotReg.Fields("TotReg").Value) > 1 Then
            '-- Retorna o primeiro elemento encontrado
            CR_f77BuscaCodPessoaAtivaPeloCPFAdmissao = 2

            mSqlAux = "SELECT pfiCodPessoa" & mFROM
            ' The most recent contract start wins, and equal start dates fall back to the highest
            ' person code.
            mSqlAux = mSqlAux & " ORDER BY pfuDtInicioContrato DESC, pfiCodPessoa DESC"

            mTotReg.Close()
            mTotReg = Nothing
            mTotReg = ZENTATRA.BDConexao.Execute(mSqlAux)
            If Not mTotReg.EOF Then
                pCodPessoa = mTotReg.Fields("pfiCodPessoa").Value
            End If
        Else
            mSqlAux = "SELECT pfiCodPessoa" & mFROM
            mTotReg.Close()
            mTotReg = Nothing
            mTotReg = ZENTATRA.BDConexao.Execute(mSqlAux)
            If Not mTotReg.EOF Then
                CR_f77BuscaCodPessoaAtivaPeloCPFAdmissao = 1
                pCodPessoa = mTotReg.Fields("pfiCodPessoa").Value
            End If
        End If

Sai:
        If Not (mTotReg Is Nothing) Then
            mTotReg.Close()
        End If
        mTotReg = Nothing
        Exit Function

Erro_Basico:

        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CR_f77BuscaCodPessoaAtivaPeloCPFAdmissao")
        CR_f77BuscaCodPessoaAtivaPeloCPFAdmissao = 0
        pCodPessoa = 0

        Resume Sai

    End Function

    ''' <summary>
    ''' Returns mteNomeExtenso from the first joined row for the CPF. No ORDER BY is given, so with
    ''' several rows the database decides which name comes back. With no row the return value is
    ''' never assigned, and the caller receives Nothing.
    ''' </summary>
    Public Function CR_f77BuscaNomePessoaPeloCPF(ByVal pCPFNumeroDigito As String) As String

        '-- Busca o Nome da pessoa pelo CPF
        On Error GoTo Erro_Basico

        Dim mTotReg As ADODB.Recordset
        Dim mFROM As String = " FROM PESSOA_FISICA, MATRICULA_EXTERNA WHERE pfiCPFNumeroDigito = '" & Replace(pCPFNumeroDigito, "'", "''") & "'"
        Dim mSql As String = ""

        mFROM = mFROM & " AND mteCodPessoa = pfiCodPessoa"

        mSql = "SELECT mteNomeExtenso" & mFROM

        mTotReg = ZENTATRA.BDConexao.Execute(mSql)

        If Not mTotReg.EOF Then
            CR_f77BuscaNomePessoaPeloCPF = mTotReg.Fields("mteNomeExtenso").Value
        End If

Sai:
        If Not (mTotReg Is Nothing) Then
            mTotReg.Close()
        End If
        mTotReg = Nothing
        Exit Function

Erro_Basico:

        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CR_f77BuscaCodPessoaPeloCPF")

        CR_f77BuscaNomePessoaPeloCPF = ""

        Resume Sai

    End Function

    ''' <summary>
    ''' Same lookup as the one above, but rows whose mteUltSituacao equals '3' are left out before
    ''' the first name is taken.
    ''' </summary>
    Public Function CR_f77BuscaNomePessoaAtivaPeloCPF(ByVal pCPFNumeroDigito As String) As String

        '-- Busca o Nome da pessoa pelo CPF
        On Error GoTo Erro_Basico

        Dim mTotReg As ADODB.Recordset
        Dim mFROM As String = " FROM PESSOA_FISICA, MATRICULA_EXTERNA WHERE pfiCPFNumeroDigito = '" & Replace(pCPFNumeroDigito, "'", "''") & "'"
        Dim mSql As String = ""

        mFROM = mFROM & " AND mteCodPessoa = pfiCodPessoa"
        mFROM = mFROM & " AND mteUltSituacao <> '3'"

        mSql = "SELECT mteNomeExtenso" & mFROM

        mTotReg = ZENTATRA.BDConexao.Execute(mSql)

        If Not mTotReg.EOF Then
            CR_f77BuscaNomePessoaAtivaPeloCPF = mTotReg.Fields("mteNomeExtenso").Value
        End If

Sai:
        If Not (mTotReg Is Nothing) Then
            mTotReg.Close()
        End If
        mTotReg = Nothing
        Exit Function

Erro_Basico:

        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CR_f77BuscaCodPessoaAtivaPeloCPF")

        CR_f77BuscaNomePessoaAtivaPeloCPF = ""

        Resume Sai

    End Function

    ''' <summary>
    ''' Fills the two CAGED fields from PESSOA_FIS_FUNC for the person. Returns True whenever no
    ''' error occurs, even when no row exists, in which case the outputs are 0 and an empty string.
    ''' Errors are shown through CR_ExibeErros instead of CR_TrataErros, and the function then
    ''' returns False.
    ''' </summary>
    Public Function CR_f77BuscaComplementoCAGED(ByVal CodPessoa As Integer, ByRef pSegDesemprego As Short, ByRef pDtRegistro As String) As Boolean
        Dim oRs As ADODB.Recordset

        On Error GoTo Erro_Rotina

        Dim mSQL As String = "SELECT pffCAGEDSegDesemprego, pffCAGEDDtRegistro FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = " & CodPessoa
        oRs = ZENTATRA.BDConexao.Execute(mSQL)
        pSegDesemprego = 0
        pDtRegistro = ""
        If Not oRs.EOF Then
            ' "0" & value turns a null into "0", which is converted back to Short under Option
            ' Strict Off; "" & value likewise turns a null date into empty text.
            pSegDesemprego = 0 & oRs.Fields("pffCAGEDSegDesemprego").Value
            pDtRegistro = "" & oRs.Fields("pffCAGEDDtRegistro").Value
        End If
        CR_f77BuscaComplementoCAGED = True

Sai_Rotina:
        If Not (oRs Is Nothing) Then
            oRs.Close()
        End If
        oRs = Nothing
        Exit Function

Erro_Rotina:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Complemento CAGED", 0)

        CR_f77BuscaComplementoCAGED = False
        Resume Sai_Rotina

    End Function

    ''' <summary>
    ''' Returns the CPF stored for the person code, or an empty string when the code has no row or
    ''' an error occurs.
    ''' </summary>
    Public Function CR_f77BuscaCPF(ByVal CodPessoa As Integer) As String
        Dim mSQL As String = ""

        On Error GoTo Erro_Rotina

        mSQL = "SELECT pfiCPFNumeroDigito FROM PESSOA_FISICA WHERE pfiCodPessoa = " & CodPessoa
        Dim oRs As ADODB.Recordset = ZENTATRA.BDConexao.Execute(mSQL)
        If Not oRs.EOF Then
            CR_f77BuscaCPF = oRs.Fields("pfiCPFNumeroDigito").Value
        Else
            CR_f77BuscaCPF = ""
        End If
        mSQL = ""

Sai_Rotina:
        If Not (oRs Is Nothing) Then
            oRs.Close()
        End If
        oRs = Nothing
        Exit Function

Erro_Rotina:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca CPF")

        CR_f77BuscaCPF = ""
        Resume Sai_Rotina

    End Function

    ''' <summary>
    ''' Same pattern, reading the pesEmail column of pessoa_pess.
    ''' </summary>
    Public Function CR_f77BuscaEmail(ByVal CodPessoa As Integer) As String
        Dim mSQL As String = ""

        On Error GoTo Erro_Rotina

        mSQL = "SELECT pesemail FROM pessoa_pess WHERE pesCodPessoa = " & CodPessoa
        Dim oRs As ADODB.Recordset = ZENTATRA.BDConexao.Execute(mSQL)
        If Not oRs.EOF Then
            CR_f77BuscaEmail = oRs.Fields("pesEmail").Value
        Else
            CR_f77BuscaEmail = ""
        End If
        mSQL = ""

Sai_Rotina:
        If Not (oRs Is Nothing) Then
            oRs.Close()
        End If
        oRs = Nothing
        Exit Function

Erro_Rotina:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Email")
        CR_f77BuscaEmail = ""
        Resume Sai_Rotina

    End Function

    ''' <summary>
    ''' Builds an address from pesUserID plus one of two fixed domain suffixes: one when CodEmpresa
    ''' is exactly "003", the other for any other value. Returns an empty string when the person has
    ''' no row or on an error.
    ''' </summary>
    Public Function CR_f77BuscaEmailBRASAFEN(ByVal CodPessoa As Integer, ByVal CodEmpresa As String) As String
        Dim mSQL As String = ""

        On Error GoTo Erro_Rotina

        mSQL = "SELECT pesUserID FROM pessoa_pess WHERE pesCodPessoa = " & CodPessoa
        Dim oRs As ADODB.Recordset = ZENTATRA.BDConexao.Execute(mSQL)
        If Not oRs.EOF Then
            If CodEmpresa = "003" Then
                CR_f77BuscaEmailBRASAFEN = oRs.Fields("pesUserId").Value & "@lawfirm.example"
            Else
                CR_f77BuscaEmailBRASAFEN = oRs.Fields("pesUserId").Value & "@auditfirm.example"
            End If

        Else
            CR_f77BuscaEmailBRASAFEN = ""
        End If
        mSQL = ""

Sai_Rotina:
        If Not (oRs Is Nothing) Then
            oRs.Close()
        End If
        oRs = Nothing
        Exit Function

Erro_Rotina:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Email BRASAFEN")
        CR_f77BuscaEmailBRASAFEN = ""
        Resume Sai_Rotina

    End Function

    ''' <summary>
    ''' Returns the pesEndEstado column for the person, or empty when there is no row or an error
    ''' occurs.
    ''' </summary>
    Public Function CR_f77BuscaEstado(ByVal CodPessoa As Integer) As String
        Dim mSQL As String = ""

        On Error GoTo Erro_Rotina

        mSQL = "SELECT pesEndEstado FROM PESSOA_PESS WHERE pesCodPessoa = " & CodPessoa
        Dim oRs As ADODB.Recordset = ZENTATRA.BDConexao.Execute(mSQL)
        If Not oRs.EOF Then
            CR_f77BuscaEstado = oRs.Fields("pesEndEstado").Value
        Else
            CR_f77BuscaEstado = ""
        End If
        mSQL = ""

Sai_Rotina:
        If Not (oRs Is Nothing) Then
            oRs.Close()
        End If
        oRs = Nothing
        Exit Function

Erro_Rotina:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Estado")
        CR_f77BuscaEstado = ""
        Resume Sai_Rotina

    End Function

    ''' <summary>
    ''' Copies four CTPS fields of PESSOA_FISICA into the ByRef outputs as text. pDataEmissao,
    ''' though typed Object, receives the date as a string, and nulls become empty strings. Returns
    ''' True even when no row exists, and False only on an error.
    ''' </summary>
    Public Function CR_f77BuscaCTPS(ByVal CodPessoa As Integer, ByRef pNroCTPS As String, ByRef pSerieCTPS As String, ByRef pDataEmissao As Object, ByRef pUfCTPS As String) As Boolean
        Dim mSQL As String = ""

        On Error GoTo Erro_Rotina

        pNroCTPS = ""
        pSerieCTPS = ""
        pDataEmissao = ""
        pUfCTPS = ""
        mSQL = "SELECT pfiCTPSNumero, pfiCTPSSerie, pfiCTPSDtEmissao, pfiCTPSEstado"
        mSQL = mSQL & " FROM PESSOA_FISICA WHERE pfiCodPessoa = " & CodPessoa
        Dim oRs As ADODB.Recordset = ZENTATRA.BDConexao.Execute(mSQL)
        If Not oRs.EOF Then
            pNroCTPS = "" & oRs.Fields("pfiCTPSNumero").Value
            pSerieCTPS = "" & oRs.Fields("pfiCTPSSerie").Value
            pDataEmissao = "" & oRs.Fields("pfiCTPSDtEmissao").Value
            pUfCTPS = "" & oRs.Fields("pfiCTPSEstado").Value

        End If

        CR_f77BuscaCTPS = True
Sai_Rotina:
        If Not (oRs Is Nothing) Then
            oRs.Close()
        End If
        oRs = Nothing
        Exit Function

Erro_Rotina:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca CTPS")

        CR_f77BuscaCTPS = False
        Resume Sai_Rotina

    End Function

End Class
