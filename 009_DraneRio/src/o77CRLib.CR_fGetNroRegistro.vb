' Looks up single values for people, suppliers, equipment, parameters and calendars by building
' SQL text, running it through CR77LibLogin.HSIS.BDConexao.Execute and reading the returned ADODB
' recordset, usually only its first row. Every method has the same shape: On Error jumps to
' Err_TrataErros, which sets a fallback result (-1, 0, "" or False) and resumes at Err_Rotina,
' where the recordset is closed and released. Text codes are placed inside quotes with single
' quotes doubled, while numeric keys and the Object pCodPessoa are appended as they are. Only
' CR_fGetProxCodColab writes to the database, advancing the collaborator counter in
' CONTROLE_GLOBAL. The other "next number" methods return the current maximum plus one without
' reserving it.
Partial Friend Class o77CRLib

   ''' <summary>
   ''' Returns the person's registration number from PESSOA_FIS_FUNC, or -1 when no row exists. A
   ''' Null value fails CInt and also ends in -1 through the error path, so callers cannot tell a
   ''' missing row from a failed read.
   ''' </summary>
   Public Function CR_fGetNroRegistro(ByRef pCodPessoa As Object) As Integer
      Dim mSql As String = ""

      On Error GoTo Err_TrataErros

      mSql = "SELECT pffNroRegistro FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = " & pCodPessoa

      Dim oRs As ADODB.Recordset
      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)

      If oRs.EOF() Then
         CR_fGetNroRegistro = -1
      Else
         CR_fGetNroRegistro = CInt(oRs.Fields("pffNroRegistro").Value)
      End If

Err_Rotina:
      ' This close runs on both the normal path and the resumed error path. The IsNot Nothing test
      ' skips it when Execute failed before oRs was assigned.
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function

Err_TrataErros:
      CR_fGetNroRegistro = -1
      Resume Err_Rotina
   End Function

   ''' <summary>
   ''' I_TpMatrESocial selects the storage. With 1 the numeric column is read, and "0" is returned
   ''' when the row is absent or the value is Null. Otherwise the text column is read, and an absent
   ''' row gives "".
   ''' </summary>
   Public Function CR_f77GetMatrESocial(ByRef pCodPessoa As Object) As String
      Dim mSql As String = ""

      On Error GoTo Err_TrataErros

      mSql = "SELECT pffESMatrESocial"
      ' The text column is added to the SELECT only in mode 2, because the reading branch below
      ' needs it there.
      If CR77Lib.I_TpMatrESocial = 2 Then mSql &= " ,pffESMatrESocialTx "
      mSql &= " FROM PESSOA_FIS_FUNC WHERE pffCodPessoa = " & pCodPessoa

      Dim oRs As ADODB.Recordset
      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)

      If CR77Lib.I_TpMatrESocial = 1 Then
         If oRs.EOF() Then
            CR_f77GetMatrESocial = "0"
         ElseIf IsNull6(oRs.Fields("PFFESmatresocial").Value) Then
            CR_f77GetMatrESocial = "0"
         Else
            CR_f77GetMatrESocial = oRs.Fields("PFFESmatresocial").Value
         End If
      Else
         If oRs.EOF() Then
            CR_f77GetMatrESocial = ""
         Else
            ' Prefixing "" turns a Null field into an empty string instead of raising an error.
            CR_f77GetMatrESocial = "" & oRs.Fields("PFFESmatresocialTx").Value
         End If
      End If

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function

Err_TrataErros:
      ' The error fallback matches the empty-result value of the active mode, so callers see the
      ' same marker either way.
      If CR77Lib.I_TpMatrESocial = 1 Then
         CR_f77GetMatrESocial = "0"
      Else
         CR_f77GetMatrESocial = ""
      End If
      Resume Err_Rotina
   End Function


   Public Function CR_fGetNroTabRel(ByRef pCodIdent As String, ByRef pCodRelat As String) As Short
      Dim mSql As String = ""

      On Error GoTo Err_TrataErros

      Dim oRs As ADODB.Recordset
      ' The default of 0 is set before the query, so a missing RELDOC_DETAL row returns 0 with no
      ' extra branch.
      CR_fGetNroTabRel = 0

      mSql = "SELECT * FROM RELDOC_DETAL "
      mSql = mSql & " WHERE rldCodIdent = '" & Replace(pCodIdent, "'", "''") & "'"
      mSql = mSql & " AND  rldCodDetal = '" & Replace(pCodRelat, "'", "''") & "'"

      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)
      If Not oRs.EOF() Then
         CR_fGetNroTabRel = oRs.Fields("rldNroTabelas").Value
      End If

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function

Err_TrataErros:
      CR_fGetNroTabRel = 0
      Resume Err_Rotina
   End Function

   Public Function CR_fGetObsCandidato(ByVal pCodPessoa As Integer) As String
      Dim mSql As String = ""
      Dim vObsCan As String = ""
      Dim vObsCan1 As String = ""
      Dim vObsCan2 As String = ""
      Dim vObsCan3 As String = ""
      Dim vObsCanLj As String = ""

      On Error GoTo Err_TrataErros

      ' Joins four note columns, each trimmed and skipped when Null, with no separator. For
      ' example, "Abc " followed by Null and " def" gives "Abcdef". A missing candidate row
      ' returns "".
      CR_fGetObsCandidato = ""
      vObsCan = ""
      vObsCan1 = ""
      vObsCan2 = ""
      vObsCan3 = ""
      vObsCanLj = ""

      mSql = "SELECT pcaObservacao, pcaObservacao1, pcaObservacao2, pcaObservacao3 FROM PESSOA_CANDIDATO "
      mSql = mSql & " WHERE pcaCodPessoa = " & pCodPessoa

      Dim oRs As ADODB.Recordset
      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)
      With oRs
         If Not .EOF() Then
            If Not IsNull6(oRs.Fields("pcaObservacao").Value) Then vObsCan = Trim(oRs.Fields("pcaObservacao").Value)
            If Not IsNull6(oRs.Fields("pcaObservacao1").Value) Then vObsCan1 = Trim(oRs.Fields("pcaObservacao1").Value)
            If Not IsNull6(oRs.Fields("pcaObservacao2").Value) Then vObsCan2 = Trim(oRs.Fields("pcaObservacao2").Value)
            If Not IsNull6(oRs.Fields("pcaObservacao3").Value) Then vObsCan3 = Trim(oRs.Fields("pcaObservacao3").Value)
            CR_fGetObsCandidato = vObsCan & vObsCan1 & vObsCan2 & vObsCan3
         End If
      End With

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function

Err_TrataErros:
      CR_fGetObsCandidato = ""
      Resume Err_Rotina
   End Function

   Public Function CR_fGetObsPFU(ByVal pCodPessoa As Integer) As String
      Dim mSql As String = ""

      On Error GoTo Err_TrataErros

      ' The empty default stands when the PESSOA_FUNC row is missing or pfuObservacao is Null, so
      ' "" means no note.
      CR_fGetObsPFU = ""

      mSql = "SELECT pfuObservacao FROM PESSOA_FUNC "
      mSql = mSql & " WHERE pfuCodPessoa = " & pCodPessoa

      Dim oRs As ADODB.Recordset
      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)
      With oRs
         If Not .EOF() Then
            If Not IsNull6(oRs.Fields("pfuObservacao").Value) Then CR_fGetObsPFU = Trim(oRs.Fields("pfuObservacao").Value)
         End If
      End With

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function

Err_TrataErros:
      CR_fGetObsPFU = ""
      Resume Err_Rotina
   End Function

   Public Function CR_fGetParamGlobal(ByVal pNroParam As Short) As String

      On Error GoTo Err_TrataErros

      Dim mSql As String
      mSql = "SELECT * FROM PARAMETRO_GLOBAL WHERE parGloNroSequencial=" & pNroParam
      Dim mParam As String = ""

      Dim oRs As ADODB.Recordset
      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)

      If oRs.EOF() Then
         mParam = ""
      Else
         ' Unlike the eSocial variant, the value is neither trimmed nor Null-guarded. A Null
         ' content fails the conversion to String, and the error path returns "".
         mParam = oRs.Fields("parGloConteudoParam").Value
      End If

      CR_fGetParamGlobal = mParam

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function
Err_TrataErros:
      CR_fGetParamGlobal = ""
      Resume Err_Rotina
   End Function

   Public Function CR_fGetParamGlobalESocial(ByVal pNroParam As Short) As String

      On Error GoTo Err_TrataErros

      Dim mSql As String
      mSql = "SELECT * FROM PARAMETRO_ESOCIAL_GLOBAL WHERE parGloNroSequencial=" & pNroParam
      Dim mParam As String = ""

      Dim oRs As ADODB.Recordset
      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)

      If oRs.EOF() Then
         mParam = ""
      Else
         ' Prefixing "" converts Null to empty before Trim, so a blank parameter row yields ""
         ' rather than an error.
         mParam = Trim("" & oRs.Fields("parGloConteudoParam").Value)
      End If

      CR_fGetParamGlobalESocial = mParam

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function
Err_TrataErros:
      CR_fGetParamGlobalESocial = ""
      Resume Err_Rotina
   End Function

   Public Function CR_fGetProxCodColab() As Integer
      Dim mSql As String = ""

      On Error GoTo Err_TrataErros

      Dim oRs As ADODB.Recordset
      Dim vCodColab As Integer

      ' The next collaborator code is checked against two sources: the highest pesCodPessoa
      ' already in PESSOA_PESS, and ctlUltColab in CONTROLE_GLOBAL plus one. The counter value is
      ' used only if it is above every existing code.
      mSql = "SELECT Max(pesCodPessoa) as M "
      mSql = mSql & " FROM PESSOA_PESS"

      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)

      If oRs.EOF() Then
         vCodColab = 0
      Else
         If IsNull6(oRs.Fields("M").Value) Then
            vCodColab = 0
         Else
            vCodColab = CInt(oRs.Fields("M").Value)
         End If
      End If

      ' Closing and clearing oRs here lets the variable be reused for the control table. Clearing
      ' it also keeps Err_Rotina from closing it twice.
      oRs.Close()
      oRs = Nothing

      mSql = "SELECT * FROM CONTROLE_GLOBAL"

      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)
      ' Reads the first CONTROLE_GLOBAL row. An empty table makes this field access fail, which
      ' leads to -1 through the error path.
      CR_fGetProxCodColab = CInt(oRs.Fields("ctlUltColab").Value + 1)

      oRs.Close()
      oRs = Nothing

      ' Example: a highest code of 120 and a ctlUltColab of 120 give a candidate of 121, which is
      ' stored and returned. A ctlUltColab of 119 gives 120, which is not above 120, so the
      ' message is shown, -1 is returned and the counter is left unchanged.
      If vCodColab >= CR_fGetProxCodColab Then
         MsgBox6("O controle de numeração de colaboradores está inconsistente!", MsgBoxStyle.Critical, "Interno: Controle Global")
         CR_fGetProxCodColab = -1
      Else
         mSql = "UPDATE CONTROLE_GLOBAL "
         mSql = mSql & " SET ctlUltColab = " & CR_fGetProxCodColab
         CR77LibLogin.HSIS.BDConexao.Execute(mSql)
      End If

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function
Err_TrataErros:
      CR_fGetProxCodColab = -1

      Dim vRet As Short

      ' The error number and description are passed to CR_ExibeErros with the title "Interno:
      ' Controle Global".
      vRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Interno: Controle Global", 0)
      Resume Err_Rotina
   End Function

   Public Function CR_fGetProxMatrESocial(ByVal pCodEmpresa As String) As Integer
      Dim mSql As String = ""

      On Error GoTo Err_TrataErros

      Dim oRs As ADODB.Recordset
      Dim nAuxInt As Integer

      ' Takes the highest pffESMatrESocial among people who have a MATRICULA_EXTERNA row in
      ' pCodEmpresa. No row or a Null maximum counts as 0.
      mSql = "SELECT Max(pffESMatrESocial) as M "
      mSql = mSql & " FROM PESSOA_FIS_FUNC, MATRICULA_EXTERNA"
      mSql = mSql & " WHERE pffCodPessoa = mteCodPessoa"
      mSql = mSql & " AND mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"

      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)

      If oRs.EOF() Then
         nAuxInt = 0
      Else
         If IsNull6(oRs.Fields("M").Value) Then
            nAuxInt = 0
         Else
            nAuxInt = CInt(oRs.Fields("M").Value)
         End If
      End If

      ' Example: a maximum of 57 returns 58, and an empty set returns 1. The number is not
      ' reserved, so two calls before an insert return the same value.
      CR_fGetProxMatrESocial = nAuxInt + 1

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function

Err_TrataErros:
      CR_fGetProxMatrESocial = -1

      Dim vRet As Short

      vRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Próx.Matr.eSocial", 0)
      Resume Err_Rotina
   End Function


   '------------------------------------------------------------------------------------------------------------------
   ' Retorna o próximo dia útil baseado no calendario do colaborador
   '------------------------------------------------------------------------------------------------------------------
   Public Function CR_fGetProxDiaUtil(ByVal pEmp As String, ByVal pData As Object, ByVal pCodPessoa As Integer, ByRef pDataRet As Object) As Boolean
      Dim mSql As String = ""

      On Error GoTo Err_TrataErros

      ' Returns True whenever pData is a date, with pDataRet set to pData moved past every
      ' consecutive calendar entry that starts at pData. A non-date returns False and leaves
      ' pDataRet untouched.
      CR_fGetProxDiaUtil = False
      Dim orsCal As ADODB.Recordset, nAjusteDia As Short = 0

      If IsDate6(pData) Then
         pDataRet = pData

         ' Calendar rows come from the person's schedule (pffCodHorario) through its group in
         ' RGL_HORARIO. They are limited to company pEmp, to dates from pData onward and to
         ' TipoOcorrencia other than 4, and sorted oldest first so the loop can walk them day by
         ' day.
         mSql = "SELECT C.TipoOcorrencia, C.Dia "
         mSql = mSql & " FROM PESSOA_FIS_FUNC,RGL_HORARIO_CALENDARIO C,RGL_HORARIO H"
         mSql = mSql & " WHERE pffCodPessoa=" & pCodPessoa
         mSql = mSql & " AND pffCodHorario=H.CodHorario"
         mSql = mSql & " AND H.CodGrupo=C.CodGrupo"
         mSql = mSql & " AND C.CodEmpresa='" & Replace(pEmp, "'", "''") & "'"
         mSql = mSql & " AND C.CodEmpresa=H.CodEmpresa"
         mSql = mSql & " AND C.Dia >= " & CR77Lib.oLib.CR_FormatData(CStr(pData), mvarTipoBanco)
         mSql = mSql & " AND C.TipoOcorrencia <> 4"
         mSql = mSql & " ORDER BY Dia ASC"

         orsCal = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)

         If Not orsCal.EOF() Then
            ' There is something to skip only when the first entry falls on pData itself. When the
            ' first entry is later, pData is already the answer.
            If DateDiff6("d", orsCal.Fields("Dia").Value, pData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0 Then
               ' Each row must match the running date exactly, and the walk stops at the first
               ' gap. Example: with pData on the 10th and entries on the 10th, 11th and 13th, the
               ' first two match and nAjusteDia becomes 2. The 13th differs from the 12th, so
               ' pDataRet becomes the 12th. A date listed twice also stops the walk at its second
               ' row.
               Do While Not orsCal.EOF()
                  If DateDiff6("d", orsCal.Fields("Dia").Value, pData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <> 0 Then Exit Do
                  nAjusteDia = nAjusteDia + 1
                  ' pData is ByVal, so advancing it here does not change the caller's value.
                  pData = DateAdd6("d", 1, pData)
                  orsCal.MoveNext()
               Loop
               ' The offset is applied to pDataRet, which still holds the original date.
               If nAjusteDia <> 0 Then pDataRet = DateAdd6("d", nAjusteDia, pDataRet)
            End If
         End If

         CR_fGetProxDiaUtil = True
      End If

Err_Rotina:
      If orsCal IsNot Nothing Then orsCal.Close()
      orsCal = Nothing
      Exit Function

Err_TrataErros:
      CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Próximo Dia Útil")
      CR_fGetProxDiaUtil = False
      Resume Err_Rotina
   End Function

   Public Function CR_fGetProxMatricula(ByVal pCodEmp As String, ByVal pFilial As Short, ByVal pCodAgrup As String, ByVal pCand As Short) As Integer
      Dim mSql As String = ""

      On Error GoTo Err_TrataErros

      CR_fGetProxMatricula = -1

      ' The CST0007 customisation joins PESSOA_PESS and TIPO_PESSOA, so grouping uses the person
      ' type's tppCodEspAgrupMatr. The other path filters on mteCodAgrupMatr, which is stored on
      ' the matricula itself.
      If mvarCustomID = "CST0007" Then
         mSql = "SELECT Max(mteNroMatrExterno) as M FROM MATRICULA_EXTERNA, PESSOA_PESS, TIPO_PESSOA"
         ' With P_InsControleMatricula = 1, numbering is kept per company; otherwise it runs
         ' across companies. The WHERE is always completed by the next condition: the join in this
         ' branch and the branch filter in the other.
         If CR77Lib.P_InsControleMatricula = 1 Then
            mSql = mSql & " WHERE mteCodEmpresa='" & Replace(pCodEmp, "'", "''") & "' AND"
         Else
            mSql = mSql & " WHERE"
         End If
         mSql = mSql & " mteCodPessoa = pesCodPessoa"
         mSql = mSql & " AND pesTipoPessoa = tppCodTipoPessoa"
         ' With P_InsNumMatr = 1, all branches share one sequence stored under branch 0. Any other
         ' value gives each branch pFilial its own sequence.
         If CR77Lib.P_InsNumMatr <> 1 Then mSql = mSql & " AND mteNroFilialChave=" & pFilial Else mSql = mSql & " AND mteNroFilialChave=0"
         If CR77Lib.P_InsMatriculaPorAgrupamento = 1 Then mSql = mSql & " AND tppCodEspAgrupMatr='" & Replace(pCodAgrup, "'", "''") & "'"
         ' Candidates and employees are numbered in separate sequences, selected through
         ' mteCandidato.
         mSql = mSql & " AND mteCandidato=" & pCand
      Else
         mSql = "SELECT Max(mteNroMatrExterno) as M FROM MATRICULA_EXTERNA"
         If CR77Lib.P_InsControleMatricula = 1 Then
            mSql = mSql & " WHERE mteCodEmpresa='" & Replace(pCodEmp, "'", "''") & "' AND"
         Else
            mSql = mSql & " WHERE"
         End If
         If CR77Lib.P_InsNumMatr <> 1 Then mSql = mSql & " mteNroFilialChave=" & pFilial Else mSql = mSql & " mteNroFilialChave=0"
         If CR77Lib.P_InsMatriculaPorAgrupamento = 1 Then mSql = mSql & " AND mteCodAgrupMatr='" & Replace(pCodAgrup, "'", "''") & "'"
         mSql = mSql & " AND mteCandidato=" & pCand
      End If

      Dim oRs As ADODB.Recordset
      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)

      If oRs.EOF() Then
         CR_fGetProxMatricula = 1
      Else
         If IsNull6(oRs.Fields("M").Value) Then
            CR_fGetProxMatricula = 1
         Else
            ' Example: a highest value of 1034 in the filtered set returns 1035, and an empty set
            ' or a Null maximum returns 1. As elsewhere, the number is not reserved.
            CR_fGetProxMatricula = CInt(oRs.Fields("M").Value + 1)
         End If
      End If

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function

Err_TrataErros:
      CR_fGetProxMatricula = -1
      CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Próxima Matrícula")
      Resume Err_Rotina
   End Function


   Public Function CR_fGetRegEquip(ByVal pCodEmpEquip As String, ByVal pCodEquip As String, ByRef pNroCA As String) As Boolean
      Dim mSql As String = ""

      On Error GoTo Err_TrataErros

      CR_fGetRegEquip = False
      ' Outputs are reset first, so a failure or a missing row leaves them empty.
      pNroCA = ""

      mSql = "SELECT * FROM EQUIPAMENTO "
      mSql = mSql & " WHERE eqiCodEmpresa = '" & Replace(pCodEmpEquip, "'", "''") & "'"
      mSql = mSql & " AND eqiCodEquipamento = '" & Replace(pCodEquip, "'", "''") & "'"

      Dim oRs As ADODB.Recordset
      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)
      With oRs
         If Not .EOF() Then
            pNroCA = Trim(CStr(.Fields("eqiNroCA").Value))
         End If
      End With

      ' True means the query ran, not that the equipment exists, so a missing row returns True
      ' with pNroCA set to "". A Null eqiNroCA fails CStr, and the error path returns False.
      CR_fGetRegEquip = True

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function
Err_TrataErros:
      CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Registro Equipamento")
      CR_fGetRegEquip = False
      Resume Err_Rotina
   End Function

   Public Function CR_fGetRegFabrEquip(ByVal pCodEmpEquip As String, ByVal pCodFabr As String, ByRef pNroCRF As String, ByRef pValCRF As Object, ByRef pNroCRI As String, ByRef pValCRI As Object) As Boolean
      Dim mSql As String = ""

      On Error GoTo Err_TrataErros

      CR_fGetRegFabrEquip = False
      ' All four outputs are cleared first, so a missing manufacturer returns True with empty
      ' values.
      pNroCRF = "" : pValCRF = "" : pNroCRI = "" : pValCRI = ""

      mSql = "SELECT * FROM SAU_FABR_EQUIP "
      mSql = mSql & " WHERE feqCodEmpresa = '" & Replace(pCodEmpEquip, "'", "''") & "'"
      mSql = mSql & " AND feqCodFabricante = '" & Replace(pCodFabr, "'", "''") & "'"

      Dim oRs As ADODB.Recordset
      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)
      With oRs
         If Not .EOF() Then
            pNroCRF = Trim(CStr(.Fields("feqNroCRF").Value))
            ' A Null validity becomes the "__/__/____" text, so pValCRF and pValCRI may hold
            ' either a date or that placeholder.
            If IsNull6(.Fields("feqValidadeCRF").Value) Then pValCRF = "__/__/____" Else pValCRF = .Fields("feqValidadeCRF").Value
            pNroCRI = Trim(CStr(.Fields("feqNroCRI").Value))
            If IsNull6(.Fields("feqValidadeCRI").Value) Then pValCRI = "__/__/____" Else pValCRI = .Fields("feqValidadeCRI").Value
         End If
      End With

      CR_fGetRegFabrEquip = True

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function
Err_TrataErros:
      CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Registros Fabricante")
      CR_fGetRegFabrEquip = False
      Resume Err_Rotina
   End Function

   Public Function CR_fGetRegistroANSFornecedor(ByVal pEmp As String, ByVal pCodFornec As Object) As String
      Dim mSql As String = ""

      On Error GoTo Err_TrataErros

      mSql = "SELECT prsRegistroANS FROM PRESTADOR_BENEFICIO "
      mSql = mSql & " WHERE prsCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
      ' pCodFornec is an Object, so "" is prefixed to get text before the quotes are doubled.
      mSql = mSql & " AND prsCodPrestador='" & Replace("" & pCodFornec, "'", "''") & "'"

      Dim oRs As ADODB.Recordset
      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)

      If oRs.EOF Then
         CR_fGetRegistroANSFornecedor = ""
      Else
         CR_fGetRegistroANSFornecedor = CStr(oRs.Fields("prsRegistroANS").Value)
      End If

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function

Err_TrataErros:
      CR_fGetRegistroANSFornecedor = ""
      Resume Err_Rotina
   End Function
   Public Function CR_f77GetCnpjCpfFornecedor(ByVal pEmp As String, ByVal pCodFornec As Object, ByRef pTpInscr As Short, ByRef pNrInscr As String) As Boolean
      Dim mSql As String = ""

      On Error GoTo Err_TrataErros

      ' Outputs are reset first, so a missing supplier or an error leaves type 0 and an empty
      ' number alongside False.
      pTpInscr = 0 : pNrInscr = ""

      mSql = "SELECT * FROM PRESTADOR_BENEFICIO "
      mSql = mSql & " WHERE prsCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
      mSql = mSql & " AND prsCodPrestador='" & Replace("" & pCodFornec, "'", "''") & "'"

      Dim oRs As ADODB.Recordset
      oRs = CR77LibLogin.HSIS.BDConexao.Execute(mSql, , 0)

      If oRs.EOF Then
         CR_f77GetCnpjCpfFornecedor = False
      Else
         ' prsTipoEmpresa = 1 selects the full CGC column with type 1. Any other value selects the
         ' CPF-with-digit column with type 2. Prefixing "" keeps a Null number from raising an
         ' error.
         If oRs.Fields("prsTipoEmpresa").Value = 1 Then
            pTpInscr = 1
            pNrInscr = "" & oRs.Fields("prsCGCCompleto").Value
         Else
            pTpInscr = 2
            pNrInscr = "" & oRs.Fields("prsCPFNumeroDigito").Value
         End If
         CR_f77GetCnpjCpfFornecedor = True
      End If

Err_Rotina:
      If oRs IsNot Nothing Then oRs.Close()
      oRs = Nothing
      Exit Function

Err_TrataErros:
      CR_f77GetCnpjCpfFornecedor = False
      Resume Err_Rotina
   End Function

End Class
