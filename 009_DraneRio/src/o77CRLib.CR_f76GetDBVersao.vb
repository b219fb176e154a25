' Methods of a partial class that each read a single lookup value through the shared connection
' CR77LibLogin.ZENTATRA.BDConexao and return it as text or through a ByRef argument. Each builds
' its SQL by concatenation, doubling single quotes in text arguments, and reads only what the
' first row or rows give it. Every method ends at Exit_Function, reached either normally or by
' Resume from its error label, so the recordset is closed on both paths. On error, methods either
' keep a default value, show the error, or return False.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary

Partial Friend Class o77CRLib
	
	
    ''' <summary>
    ''' Builds a display version such as "7710SP03" → "7.7.10(SP03) - " followed by the generation
    ''' date as dd/mm/yyyy, choosing among rows sharing the first row's four-character prefix the
    ''' one with the highest numeric suffix from character 7.
    ''' </summary>
    Public Function CR_f76GetDBVersao() As String
        'CRLIB076
        On Error GoTo GetDBVersao_Error

        Dim sSQL As String
        Dim sVersao As String
        Dim sDtGeracao As String
        Dim iPosSP As Short
        Dim prRegSys As ADODB.Recordset

        Dim iNumVersao As Short
        Dim iMaxVersao As Short

        ' The >= '770' filter and the DESC order compare text, not numbers, which is why the loop
        ' below compares numeric suffixes itself.
        sSQL = "SELECT * FROM DB_VERSAO WHERE dbvVersao >= '770' " & "ORDER BY dbvVersao DESC"

        CR_f76GetDBVersao = ""
        sVersao = ""
        sDtGeracao = ""

        prRegSys = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

        If Not prRegSys.EOF Then
            sVersao = "" & prRegSys.Fields("dbvVersao").Value
            sDtGeracao = VB6Methods.Format6("" & prRegSys.Fields("dbvDataGeracao").Value, "dd/mm/yyyy", 0, 0)
        End If

        ' With no rows, reading the field at EOF raises an ADO error, so the handler returns an
        ' empty string.
        iMaxVersao = Val(Mid(("" & prRegSys.Fields("dbvVersao").Value), 7))
        Do While Not prRegSys.EOF
            iNumVersao = Val(Mid(("" & prRegSys.Fields("dbvVersao").Value), 7))
            ' Text order can put "7710SP9" ahead of "7710SP10"; Val gives 9 and 10, so the loop
            ' moves to SP10. Rows with a different four-character prefix never replace the seed.
            If iNumVersao > iMaxVersao And Left(("" & prRegSys.Fields("dbvVersao").Value), 4) = Left(sVersao, 4) Then
                sVersao = "" & prRegSys.Fields("dbvVersao").Value
                sDtGeracao = VB6Methods.Format6("" & prRegSys.Fields("dbvDataGeracao").Value, "dd/mm/yyyy", 0, 0)
                iMaxVersao = iNumVersao
            End If
            prRegSys.MoveNext()
        Loop

        If Trim(sVersao) <> "" Then
            iPosSP = InStr(sVersao, "SP")
            ' Splits the first four characters into dotted parts, for example "7710" → "7.7.10".
            If iPosSP > 4 Then
                CR_f76GetDBVersao = Left(sVersao, 1) & "." & Mid(sVersao, 2, 1) & "." & Mid(sVersao, 3, 2)
            End If
            If iPosSP > 0 Then
                CR_f76GetDBVersao = CR_f76GetDBVersao & "(" & Mid(sVersao, iPosSP) _
                & ") - " & sDtGeracao
            Else
                ' Versions without "SP" are shown unchanged, followed by the date.
                CR_f76GetDBVersao = sVersao & " - " & sDtGeracao
            End If
        End If

Exit_Function:
        If Not prRegSys Is Nothing Then
            prRegSys.Close()
        End If
        prRegSys = Nothing
        Exit Function
GetDBVersao_Error:
        ' Any failure, including an empty table, yields an empty string.
        CR_f76GetDBVersao = ""
        Resume Exit_Function
    End Function
	
	''' <summary>
	''' Returns the description of schedule pCodHor in company pEmp, or an empty string when no row
	''' matches or an error is shown to the user.
	''' </summary>
	Public Function CR_f76GetDescHorario(ByVal pEmp As String, ByVal pCodHor As String) As String
        On Error GoTo GetDescHorario_Error

        Dim sSQL As String

        sSQL = "SELECT * FROM RGL_HORARIO WHERE CodEmpresa='" & Replace(pEmp, "'", "''") & "'"

        CR_f76GetDescHorario = ""

        sSQL = sSQL & " AND CodHorario='" & Replace(pCodHor, "'", "''") & "'"

        Dim rs As ADODB.Recordset
        rs = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

        If Not rs.EOF Then
            CR_f76GetDescHorario = "" & rs.Fields("Descricao").Value
        End If

Exit_Function:
        If Not rs Is Nothing Then
            rs.Close()
        End If

        rs = Nothing
        Exit Function

GetDescHorario_Error:
        Dim shRet As Short
        shRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Descrição Horário", 0)
        CR_f76GetDescHorario = ""
        Resume Exit_Function
    End Function
	
	''' <summary>
	''' Returns the dictionary description of a field, falling back to pCodCampo when the
	''' description is Null or blank or when an error occurs; when no row is found the result stays
	''' empty.
	''' </summary>
	Public Function CR_f76GetDescrCampoTabelaDic(ByVal pTabela As String, ByVal pCodCampo As String) As String
        'CRLIB026
        'OK
        On Error GoTo GetDescrCampoTabelaDic_Error

        Dim sSQL As String
        Dim prCampo As ADODB.Recordset
        Dim bJaTentou As Boolean

        sSQL = "SELECT cmpDescricao FROM DCN_CAMPO "
        bJaTentou = False

        CR_f76GetDescrCampoTabelaDic = ""

        sSQL = sSQL & " WHERE cmpTabNome = '" & Replace(pTabela, "'", "''") & "' "
        sSQL = sSQL & " AND cmpNome =  '" & Replace(pCodCampo, "'", "''") & "'"

Retry:
        prCampo = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

        If Not prCampo.EOF Then
            If VB6VariantMethods.IsNull6(prCampo.Fields("cmpdescricao").Value) Then
                CR_f76GetDescrCampoTabelaDic = pCodCampo
            ElseIf Trim(prCampo.Fields("cmpdescricao").Value) = "" Then
                CR_f76GetDescrCampoTabelaDic = pCodCampo
            Else
                CR_f76GetDescrCampoTabelaDic = prCampo.Fields("cmpdescricao").Value
            End If
        ElseIf (mvarTipoBanco = 1 And Not bJaTentou) Then
            sSQL = "SELECT cmpDescricao FROM DCN_CAMPO "
            sSQL = sSQL & " WHERE cmpTabNome = '" & Replace(pTabela, "'", "''") & "' "
            sSQL = sSQL & " AND UPPER(cmpNome) =  '" & Replace(pCodCampo, "'", "''") & "'"
            bJaTentou = True
            GoTo Retry
        End If

Exit_Function:
        If Not prCampo Is Nothing Then
            prCampo.Close()
        End If

        prCampo = Nothing
        Exit Function

GetDescrCampoTabelaDic_Error:
        CR_f76GetDescrCampoTabelaDic = pCodCampo
        Resume Exit_Function
    End Function
	
	''' <summary>
	''' Result is DescricaoFator followed by DescricaoFator1, 2 and 3 in that order; pNroGrau does
	''' not take part in the query.
	''' </summary>
	Public Function CR_f76GetDescrFator(ByVal pCodGrupo As String, ByVal pCdFator As String, ByVal pNroGrau As String) As String
        'CRLIB009
        'OK
        On Error GoTo GetDescrFator_Error

        Dim sSQL As String
        Dim prFator As ADODB.Recordset
        Dim sDescricao As String

        sSQL = "SELECT * FROM CAD_FATOR "
        sDescricao = ""

        CR_f76GetDescrFator = ""

        sSQL = sSQL & " WHERE CodGrupoFator='" & Replace(pCodGrupo, "'", "''") & "'"
        sSQL = sSQL & " AND CodFator='" & Replace(pCdFator, "'", "''") & "'"

        prFator = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

        If Not prFator.EOF Then
            If Not VB6VariantMethods.IsNull6(prFator.Fields("DescricaoFator").Value) Then
                sDescricao = prFator.Fields("DescricaoFator").Value
            End If

            ' Assigning the base description first means that if the concatenation below fails,
            ' the handler still returns this value.
            CR_f76GetDescrFator = sDescricao

            sDescricao = sDescricao & (prFator.Fields("DescricaoFator1").Value & prFator.Fields("DescricaoFator2").Value _
            & prFator.Fields("DescricaoFator3").Value)

            CR_f76GetDescrFator = sDescricao
        End If

Exit_Function:
        If Not prFator Is Nothing Then
            prFator.Close()
        End If

        prFator = Nothing
        Exit Function

GetDescrFator_Error:
        ' The handler does not reset the result, so it returns whatever was last assigned, either
        ' "" or the base description.
        Resume Exit_Function

    End Function
	
	''' <summary>
	''' Same pattern as the factor lookup, but for one grade row selected by group, factor and grade
	''' order.
	''' </summary>
	Public Function CR_f76GetDescrGrau(ByVal pCodGrupo As String, ByVal pCdFator As String, ByVal pNroGrau As String) As String
        'CRLIB010
        'OK
        On Error GoTo GetDescrGrau_Error

        Dim sSQL As String
        Dim prFator As ADODB.Recordset
        Dim sDescricao As String

        sSQL = "SELECT * FROM CAD_FATOR_GRAU "
        sDescricao = ""

        CR_f76GetDescrGrau = ""

        sSQL = sSQL & " WHERE CodGrupoFator='" & Replace(pCodGrupo, "'", "''") & "'"
        sSQL = sSQL & " AND CodFator='" & Replace(pCdFator, "'", "''") & "'"
        ' OrdemGrau is compared as a number; Val turns "2a" into 2 and non-numeric text into 0.
        sSQL = sSQL & " AND OrdemGrau=" & Val(pNroGrau)

        prFator = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

        If Not prFator.EOF Then

            If Not VB6VariantMethods.IsNull6(prFator.Fields("DescricaoGrau").Value) Then
                sDescricao = prFator.Fields("DescricaoGrau").Value
            End If

            CR_f76GetDescrGrau = sDescricao

            sDescricao = sDescricao & (prFator.Fields("DescricaoGrau1").Value & prFator.Fields("DescricaoGrau2").Value _
            & prFator.Fields("DescricaoGrau3").Value)

            CR_f76GetDescrGrau = sDescricao

        End If

Exit_Function:
        If Not prFator Is Nothing Then
            prFator.Close()
        End If

        prFator = Nothing
        Exit Function

GetDescrGrau_Error:
        Resume Exit_Function

    End Function
	
	''' <summary>
	''' Returns a table's dictionary description, or pTabela itself when it is Null, blank or the
	''' lookup fails; an unknown table gives "".
	''' </summary>
	Public Function CR_f76GetDescrTabelaDic(ByVal pTabela As String) As String
        'CRLIB027
        'OK
        On Error GoTo GetDescrTabelaDic_Error

        Dim sSQL As String
        Dim prTabela As ADODB.Recordset

        sSQL = "SELECT tabDescricao FROM DCN_Tabela "

        CR_f76GetDescrTabelaDic = ""

        sSQL = sSQL & " WHERE tabNome = '" & Replace(pTabela, "'", "''") & "' "

        prTabela = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)

        If Not prTabela.EOF Then
            If VB6VariantMethods.IsNull6(prTabela.Fields("tabdescricao").Value) Then
                CR_f76GetDescrTabelaDic = pTabela
            ElseIf Trim(prTabela.Fields("tabdescricao").Value) = "" Then
                CR_f76GetDescrTabelaDic = pTabela
            Else
                CR_f76GetDescrTabelaDic = prTabela.Fields("tabdescricao").Value
            End If
        End If

Exit_Function:
        If Not prTabela Is Nothing Then
            prTabela.Close()
        End If

        prTabela = Nothing
        Exit Function

GetDescrTabelaDic_Error:
        CR_f76GetDescrTabelaDic = pTabela
        Resume Exit_Function
    End Function
	
	Public Function CR_f76GetDiaSemana(ByVal pEmp As String, ByVal pData As Object, ByVal pCodPessoa As Integer) As String
		
		On Error GoTo GetDiaSemana_Error

        Dim sSQL As String
        Dim prRegSys As ADODB.Recordset
        ' Slots 1 to 7 are used, with slot 1 as Sunday, matching the first-day argument 1 passed
        ' to Weekday6.
        Dim sDiaSemana(7) As String


		
		CR_f76GetDiaSemana = ""
		
		' A non-date returns "" before any query, so the recordset is never opened.
		If Not VB6Methods.IsDate6(pData) Then
			Exit Function
		End If
		
		sDiaSemana(1) = "Domingo"
		sDiaSemana(2) = "Segunda-feira"
		sDiaSemana(3) = "Terça-feira"
		sDiaSemana(4) = "Quarta-feira"
		sDiaSemana(5) = "Quinta-feira"
		sDiaSemana(6) = "Sexta-feira"
		sDiaSemana(7) = "Sábado"
		
		CR_f76GetDiaSemana = sDiaSemana(VB6Support.Weekday6(pData, 1))
		
		' With no person code, only the weekday name is returned.
		If pCodPessoa = 0 Then
			Exit Function
		End If
		
		' Looks for a calendar entry on that day in any group linked to a schedule that the person
		' holds in the given company.
		sSQL = "SELECT HC.TipoOcorrencia FROM RGL_HORARIO_CALENDARIO HC"
		sSQL = sSQL & " WHERE HC.Dia=" & CR77Lib.oLib.CR_FormatData(CStr(pData), mvarTipoBanco)
		sSQL = sSQL & " AND HC.CodGrupo IN"
		sSQL = sSQL & " (SELECT H.CodGrupo FROM RGL_HORARIO H,PESSOA_FIS_FUNC PFF"
		sSQL = sSQL & " WHERE H.CodEmpresa='" & Replace(pEmp, "'", "''") & "'"
		sSQL = sSQL & " AND H.CodHorario=PFF.pffCodHorario"
		sSQL = sSQL & " AND PFF.pffCodPessoa=" & pCodPessoa
		sSQL = sSQL & ")"
		
		prRegSys = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)
		
		If Not prRegSys.EOF Then
			' Only the first row is read; codes 1 to 4 add a suffix, and any other code keeps the
			' plain weekday name.
			If prRegSys.Fields("TipoOcorrencia").Value = 1 Then
				CR_f76GetDiaSemana = sDiaSemana(VB6Support.Weekday6(pData, 1)) & ", Descanso"
			ElseIf prRegSys.Fields("TipoOcorrencia").Value = 2 Then 
				CR_f76GetDiaSemana = sDiaSemana(VB6Support.Weekday6(pData, 1)) & ", Feriado"
			ElseIf prRegSys.Fields("TipoOcorrencia").Value = 3 Then 
				CR_f76GetDiaSemana = sDiaSemana(VB6Support.Weekday6(pData, 1)) & ", Sem Vale"
			ElseIf prRegSys.Fields("TipoOcorrencia").Value = 4 Then 
				CR_f76GetDiaSemana = sDiaSemana(VB6Support.Weekday6(pData, 1)) & ", Feriado Trb."
			End If
		End If
		
Exit_Function: 
		If Not prRegSys Is Nothing Then
			prRegSys.Close()
		End If
		prRegSys = Nothing
		Exit Function
		
GetDiaSemana_Error: 
        Dim shRet As Short
        shRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Dia da Semana", 0)
        CR_f76GetDiaSemana = ""
		Resume Exit_Function
		
	End Function
	
	''' <summary>
	''' Returns True whenever the query runs, even with no row; pDtPerAqs is filled only when the
	''' stored value is a date. Errors go to CR_TrataErros and return False.
	''' </summary>
	Public Function CR_f76GetDtPerAqs(ByVal pCodPessoa As Integer, ByRef pDtPerAqs As String) As Boolean
		
		Dim sSQL As String
		Dim prDatas As ADODB.Recordset
		
		On Error GoTo BuscaPerAquisitivo_Error
		
		CR_f76GetDtPerAqs = False
		pDtPerAqs = ""
		
		sSQL = "SELECT pffPerAquisitivo FROM PESSOA_FIS_FUNC "
		sSQL = sSQL & " WHERE pffCodPessoa = " & pCodPessoa
		
		prDatas = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)
		
		If Not prDatas.EOF Then
			If VB6Methods.IsDate6(prDatas.Fields("pffPerAquisitivo").Value) Then
				pDtPerAqs = prDatas.Fields("pffPerAquisitivo").Value
			End If
		End If
		
		CR_f76GetDtPerAqs = True
		
Exit_Function: 
		If Not prDatas Is Nothing Then
			prDatas.Close()
		End If
		prDatas = Nothing
		sSQL = ""
		Exit Function
		
BuscaPerAquisitivo_Error: 
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "BuscaPerAquisitivo")
		CR_f76GetDtPerAqs = False
		Resume Exit_Function
	End Function
	
	''' <summary>
	''' Takes the return date of the latest-starting absence whose type has tafAfetaFerias 1 or 3
	''' and that overlaps the period pDtIni to pDtFim. If that absence has no return date,
	''' pDtRetorno stays empty even when older ones have one.
	''' </summary>
	Public Function CR_f76GetDtRetornoAfast(ByVal pCodPessoa As Integer, ByVal pDtIni As Object, ByVal pDtFim As Object, ByRef pDtRetorno As String) As Boolean
		Dim sSQL As String
		Dim prAusencia As ADODB.Recordset
		
		On Error GoTo BuscaRetornoAfastamento_Error
		
		CR_f76GetDtRetornoAfast = False
		pDtRetorno = ""
		
		sSQL = "SELECT hafDataRetorno"
		sSQL = sSQL & " FROM HIST_AFASTAMENTO"
		sSQL = sSQL & " ,TIPO_AFASTAMENTO"
		sSQL = sSQL & " WHERE hafTipoAfastamento=tafTipoAfastamento"
		sSQL = sSQL & " AND (tafAfetaFerias=1 OR tafAfetaFerias=3)"
		sSQL = sSQL & " AND hafCodPessoa=" & pCodPessoa
		sSQL = sSQL & " AND hafDataInicioAfast <= " & CR77Lib.oLib.CR_FormatData(CStr(pDtFim), mvarTipoBanco)
		' Overlap test: the absence starts by pDtFim and either is still open or returns on or
		' after pDtIni.
		sSQL = sSQL & " AND (hafDataRetorno is Null or hafDataRetorno >=" & CR77Lib.oLib.CR_FormatData(CStr(pDtIni), mvarTipoBanco) & ")"
		sSQL = sSQL & " ORDER BY hafDataInicioAfast DESC"
		
		prAusencia = CR77LibLogin.ZENTATRA.BDConexao.Execute(sSQL)
		
		If Not prAusencia.EOF AndAlso Not VB6VariantMethods.IsNull6(prAusencia.Fields("hafDataRetorno").Value) Then
			pDtRetorno = prAusencia.Fields("hafDataRetorno").Value
		End If
		
		CR_f76GetDtRetornoAfast = True
		
Exit_Function: 
		If Not prAusencia Is Nothing Then
			prAusencia.Close()
		End If
		prAusencia = Nothing
		Exit Function
		
' The error is shown, and the function keeps the False set at the start.
BuscaRetornoAfastamento_Error: 
		Dim shRet As Short
		shRet = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "BuscaRetornoAfastamento", 0)
		Resume Exit_Function
	End Function
End Class
