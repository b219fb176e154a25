' Reads and writes the per-day schedule rows of RGL_HORARIO_DIA, keyed by company code, schedule
' code and day value, and can also read RGL_HORARIO_DIA_VARIAVEL. The current row is held in
' private fields that the public properties expose. A caller sets BDConexao and BDClasse, fills
' the key properties, then calls MontaSet, MontaSetGeral or MontaSetDiaVariavel to open the shared
' recordset and load its first row, and steps through the remaining rows with LeProximo. Writing
' needs BuscaChave first, because Salva decides between insert and update from the flags
' BuscaChave leaves behind. BuscaJornadaseSocial walks the non-rest days in order and, on each
' call, yields one run of consecutive days with identical schedules as a string of day codes. Most
' operations report through Retorno: 0 for success, 1 when no row was found or the cursor is
' exhausted, and 2 after an error has been shown through CR77Lib.oErr.
Option Strict Off
Option Explicit On

''' <summary>
''' Disposing an instance runs Class_Terminate_VB6, which hands the shared recordset to
''' FechaRecordset and drops the reference. Callers that create many instances should dispose each
''' one rather than relying on collection.
''' </summary>
Friend Class o76HorarioDia
	Implements System.IDisposable

    ' cria variaveis ligadas as propriedades REGRAS DE NEGCIO - outros - outros
	Private mChaveExiste 	As Boolean = False 'controla a chave existe
	''' <summary>
	''' BuscaChave sets this to True only after its SELECT has run without error. Salva refuses to
	''' do anything while it is False. Nothing else in the class resets it, so a later Salva reuses
	''' the result of the last lookup.
	''' </summary>
	Private mBuscaChave 	As Boolean = False 'controla a tabela 001 GNT_Constantes
	''' <summary>
	''' Supplied through BDConexao and never closed by this class. The read methods and BuscaChave
	''' stop with error 1002 while it is Nothing.
	''' </summary>
	Private mCnx 			As ADODB.Connection = Nothing 'conexao usada no methodo set
	''' <summary>
	''' This single cursor is shared by MontaSet, MontaSetGeral, MontaSetDiaVariavel and
	''' BuscaJornadaseSocial, each of which replaces it. LeProximo and BuscaJornadaseSocial advance
	''' it, and sMoveDados and sMoveDadosProx read its current row. Opening a new set therefore
	''' discards the position of the previous one.
	''' </summary>
	Private mDset 			As ADODB.Recordset = Nothing 'recordset usado no methodo get set
	''' <summary>
	''' Status code read through Retorno: 0 means the call succeeded, 1 means the query returned no
	''' row or the cursor reached its end, and 2 means an error was shown to the user.
	''' </summary>
	Private mRetorno 		As Short   'propri de retorno
	''' <summary>
	''' When True, MontaSet and MontaSetDiaVariavel read every day of the schedule ordered by
	''' DiaSemana. When False, they read only the day in mDiaSemana. Assigning BDConexao forces it
	''' back to True, so TotalSet must be set after BDConexao when a single day is wanted.
	''' </summary>
	Private mTotalSet 		As Boolean 'carrega os componentes total set
	Private mOrdemSet 		As Short   'tipo de ordenacao para o set total
	''' <summary>
	''' The value -1 means BDClasse has not been assigned yet. Every query method except Exclui
	''' stops with error 1020 while it stays -1.
	''' </summary>
	Private mTipoBanco 		As Short = -1 'armazena a classe 001 tipo do banco

    'outas variav
	Private mCodEmpresa 		As String = "" 'ObjEmpresa
	Private mCodHorario 		As String = ""
	''' <summary>
	''' Part of the row key together with mCodEmpresa and mCodHorario. The five-day insert in Salva
	''' overwrites it and leaves it at 7.
	''' </summary>
	Private mDiaSemana 			As Short
	Private mHoraInicioTurno1 	As String = ""
	Private mHoraFimTurno1 		As String = ""
	Private mHoraInicioTurno2 	As String = ""
	Private mHoraFimTurno2 		As String = ""
	Private mDescanso 			As Short
	''' <summary>
	''' Converted through CR77Lib.oLib.CR_fFormataValor when loaded and written with the # marker in
	''' SQL. fJorIgual does not compare it, so two days that differ only in HorasDia are still
	''' grouped together.
	''' </summary>
	Private mHorasDia 			As Double
	Private mESTpIntervVariavel As Short
	Private mESTpIntervFx1Ini 	As String = ""
	Private mESTpIntervFx1Fim 	As String = ""
	Private mESTpIntervFx2Ini 	As String = ""
	Private mESTpIntervFx2Fim 	As String = ""
	Private mESTpIntervFx3Ini 	As String = ""
	Private mESTpIntervFx3Fim 	As String = ""
	Private mESTpIntervFx4Ini 	As String = ""
	Private mESTpIntervFx4Fim 	As String = ""
	Private mESTpIntervFx5Ini 	As String = ""
	Private mESTpIntervFx5Fim 	As String = ""
	Private mESTpIntervFx6Ini 	As String = ""
	Private mESTpIntervFx6Fim 	As String = ""
	Private mESTpIntervFx7Ini 	As String = ""
	Private mESTpIntervFx7Fim 	As String = ""
	Private mESTpIntervFx8Ini 	As String = ""
	Private mESTpIntervFx8Fim 	As String = ""
	''' <summary>
	''' Eight pairs of interval start and end times (the Fx fields above), eight durations and nine
	''' type codes (indices 0 to 8). Salva always writes them together.
	''' </summary>
	Private mESdurInterv1 		As Short
	Private mESdurInterv2 		As Short
	Private mESdurInterv3 		As Short
	Private mESdurInterv4 		As Short
	Private mESdurInterv5 		As Short
	Private mESdurInterv6 		As Short
	Private mESdurInterv7 		As Short
	Private mESdurInterv8 		As Short
	Private mESTipoIntervalo1 	As Short
	Private mESTipoIntervalo2 	As Short
	Private mESTipoIntervalo3 	As Short
	Private mESTipoIntervalo4 	As Short
	Private mESTipoIntervalo5 	As Short
	Private mESTipoIntervalo6 	As Short
	Private mESTipoIntervalo7 	As Short
	Private mESTipoIntervalo8 	As Short
	Private mESdurJornada 		As Short
	Private mESTipoIntervalo0 	As Short
	''' <summary>
	''' Phase of BuscaJornadaseSocial: 0 starts a new query, 1 means the first row has just been
	''' loaded, and 2 means a previous run ended on a look-ahead row that the next call must take
	''' over. Callers reset it to 0 through CtrFaseGer to start over.
	''' </summary>
	Private mCtrFaseGer 		As Short
	''' <summary>
	''' Day codes from fDiaESocial, appended in row order. For example, days 2, 3 and 4 produce
	''' "123". BuscaJornadaseSocial clears it at the start of each group, but sMoveDados appends to
	''' it on every load without clearing it.
	''' </summary>
	Private mCodJorESocial 		As String = ""
	
	''' <summary>
	''' Look-ahead copy of the same columns, holding the row after the current one. sMoveDadosProx
	''' fills these fields, fJorIgual compares them with the current fields, and sMoveDadosAnt
	''' copies them into the current fields when a new group begins.
	''' </summary>
	Private mpCodEmpresa 		As String = "" 'ObjEmpresa
	Private mpCodHorario 		As String = ""
	Private mpDiaSemana 		As Short
	Private mpHoraInicioTurno1 	As String = ""
	Private mpHoraFimTurno1 	As String = ""
	Private mpHoraInicioTurno2 	As String = ""
	Private mpHoraFimTurno2 	As String = ""
	Private mpDescanso 		As Short
	Private mpHorasDia 		As Double
	Private mpESTpIntervVariavel As Short
	Private mpESTpIntervFx1Ini 	As String = ""
	Private mpESTpIntervFx1Fim 	As String = ""
	Private mpESTpIntervFx2Ini 	As String = ""
	Private mpESTpIntervFx2Fim 	As String = ""
	Private mpESTpIntervFx3Ini 	As String = ""
	Private mpESTpIntervFx3Fim 	As String = ""
	Private mpESTpIntervFx4Ini 	As String = ""
	Private mpESTpIntervFx4Fim 	As String = ""
	Private mpESTpIntervFx5Ini 	As String = ""
	Private mpESTpIntervFx5Fim 	As String = ""
	Private mpESTpIntervFx6Ini 	As String = ""
	Private mpESTpIntervFx6Fim 	As String = ""
	Private mpESTpIntervFx7Ini 	As String = ""
	Private mpESTpIntervFx7Fim 	As String = ""
	Private mpESTpIntervFx8Ini 	As String = ""
	Private mpESTpIntervFx8Fim 	As String = ""
	Private mpESdurInterv1 	As Short
	Private mpESdurInterv2 	As Short
	Private mpESdurInterv3 	As Short
	Private mpESdurInterv4 	As Short
	Private mpESdurInterv5 	As Short
	Private mpESdurInterv6 	As Short
	Private mpESdurInterv7 	As Short
	Private mpESdurInterv8 	As Short
	Private mpESTipoIntervalo1 As Short
	Private mpESTipoIntervalo2 As Short
	Private mpESTipoIntervalo3 As Short
	Private mpESTipoIntervalo4 As Short
	Private mpESTipoIntervalo5 As Short
	Private mpESTipoIntervalo6 As Short
	Private mpESTipoIntervalo7 As Short
	Private mpESTipoIntervalo8 As Short
	Private mpESdurJornada 		As Short
	Private mpESTipoIntervalo0 	As Short
	
	
	''' <summary>
	''' Each call returns one group of consecutive non-rest days whose schedules match: the schedule
	''' in the current-row fields and the day codes in CodJorESocial, with Retorno 0. Once no group
	''' is left, Retorno becomes 1. The caller sets CtrFaseGer to 0 before the first call and keeps
	''' calling while Retorno is 0. The position between calls lives in mDset, mCtrFaseGer and the
	''' look-ahead fields.
	''' </summary>
	Public Sub BuscaJornadaseSocial()
		On Error GoTo L0
		Dim Sel     As String

        ' Without a connection or a database class nothing can be queried, so the call ends with
        ' Retorno 2 before touching the cursor.
        If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

        If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Set to True once the current call has added at least one matching day. That keeps later
		' loop passes from restarting the group through sMoveDadosAnt.
		Dim CodJorESocial As Boolean
		CodJorESocial = False
		
		
		' Phase 0 opens a fresh set. The code string is cleared before sMoveDados appends the
		' first day's code, so the group starts with exactly one code.
		If mCtrFaseGer = 0 Then
			mCodJorESocial = ""
			FechaRecordset(mDset)
			mDset = Nothing
			
			mDset = New ADODB.Recordset
			
			' Only rows with Descanso 0 are selected, ordered by DiaSemana, so rest days never
			' enter a group and adjacency follows the day value.
			Sel = "SELECT * FROM RGL_HORARIO_DIA"
			Sel = Sel & " WHERE "
			Sel = Sel & " CodEmpresa =$[" & mCodEmpresa & "]"
			Sel = Sel & " AND CodHorario =$[" & mCodHorario & "]"
			Sel = Sel & " AND Descanso = %0"
			Sel = Sel & " ORDER BY DiaSemana ASC"
			With CR77Lib.oSQL
				If .CR_Traduz(Sel) Then
					mDset = mCnx.Execute(.CR_SQLGerado, , 0)
				Else
					Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet")
					mRetorno = 2
					Exit Sub
				End If
			End With
			' No working day for this schedule means there is no group, so the call returns 1 and
			' the phase stays 0.
			If mDset.EOF Then
				mRetorno = 1
				Exit Sub
			End If
			' Loads the first row into the current fields and appends its code. For DiaSemana 2,
			' mCodJorESocial becomes "1".
			Call sMoveDados()
			mCtrFaseGer = 1
		End If


		' Worked example: working days 2 to 6, where 2–4 share one schedule and 5–6 another. Call
		' one loads 2, reads 3 and 4 as matches to get "123", reads 5, finds it differs and stops.
		' Call two takes over 5 as "4", reads 6 as a match to get "45", hits the end and returns
		' 0. Call three finds the cursor at its end and returns 1.
		Do
			' This runs at the start of a call that follows an earlier group. The row that broke
			' that group is still under the cursor and already sits in the look-ahead fields, so
			' it becomes the new current row and starts a fresh code string. If the cursor is
			' already at its end, every group has been returned.
			If (mCtrFaseGer = 2 And Not CodJorESocial) Then
				mCodJorESocial = ""
				If Not mDset.EOF Then
					Call sMoveDadosAnt()
				Else
					mRetorno = 1
					Exit Sub
				End If
			End If
			
			' After the first row the phase moves to 2, so the next call takes the look-ahead path
			' above instead of querying again.
			If mCtrFaseGer = 1 Then
				mCtrFaseGer = 2
			End If
			
			' Advances to the candidate next day. The cursor stays on that row when the loop
			' exits, which is what lets the next call take it over.
			mDset.MoveNext()
			
			' Reaching the end closes the last group successfully. The next call then sees the
			' cursor at its end and returns 1.
			If mDset.EOF Then
				mRetorno = 0
				Exit Sub
			End If
			
			' Reads the candidate row only into the look-ahead fields, so the current group's
			' schedule stays intact for the comparison.
			Call sMoveDadosProx()
			
            ' A matching day extends the group with its code. For example, a DiaSemana of 4
            ' appends "3". Prefixing "0" before CShort turns the Short into a string such as "04"
            ' that converts back to 4.
            If fJorIgual Then
                mCodJorESocial = mCodJorESocial & fDiaESocial(CShort(0 & mpDiaSemana))
                CodJorESocial = True
            Else
                ' A different schedule ends the group. The differing row remains in the look-ahead
                ' fields for the next call.
                Exit Do
            End If
			
		Loop 
		
		mRetorno = 0
		
		Exit Sub
' Any runtime error is shown through CR_ExibeErros and the call ends with Retorno 2. The Resume
' after Exit Sub is never reached.
L0: 
        Dim vbMsg As Short
        vbMsg = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")
		mRetorno = 2
		Exit Sub
		Resume
	End Sub
	
	
	''' <summary>
	''' Holds the day codes of the last group or of the rows loaded so far. The setter lets a caller
	''' clear it before reading rows through MontaSet and LeProximo, since sMoveDados only appends
	''' to it.
	''' </summary>
	Public Property CodJorESocial() As String
		Get
			CodJorESocial = mCodJorESocial
		End Get
		Set(ByVal Value As String)
			mCodJorESocial = Value
		End Set
		
	End Property
	
	''' <summary>
	''' Writing 0 makes the next BuscaJornadaseSocial run a new query. Values 1 and 2 are the
	''' internal phases that method sets itself.
	''' </summary>
	Public WriteOnly Property CtrFaseGer() As Short
		Set(ByVal Value As Short)
			mCtrFaseGer = Value
		End Set
	End Property
	
	''' <summary>
	''' Maps the table's day values to the code string used for groups: 1 becomes "7", and 2 through
	''' 7 become one less (2 gives "1", 7 gives "6"). Any other value, such as the 0 used for a null
	''' DiaSemana, matches no case and returns Nothing, which concatenates as empty text.
	''' </summary>
	Public Function fDiaESocial(ByVal PDia As Short) As String
		On Error GoTo L1
        Dim vRetorno As String
		Select Case PDia
			Case 1
				vRetorno = "7"
			Case 2
				vRetorno = "1"
			Case 3
				vRetorno = "2"
			Case 4
				vRetorno = "3"
			Case 5
				vRetorno = "4"
			Case 6
				vRetorno = "5"
			Case 7
				vRetorno = "6"
		End Select
L0: 
		fDiaESocial = vRetorno
		Exit Function
' An error yields an empty string instead of stopping the caller.
L1: 
		vRetorno = ""
		Resume L0
	End Function
	
	''' <summary>
	''' True only when the current and look-ahead rows agree on both turn times, Descanso, the
	''' variable-interval flag, all interval start and end times, durations and types, and
	''' ESdurJornada. Keys, DiaSemana and HorasDia are not compared. Each early Exit Function
	''' returns the default False.
	''' </summary>
	Private Function fJorIgual() As Boolean
		On Error GoTo L0
        Dim vRetorno As Boolean
		vRetorno = False
		' Strings compare exactly, so "08:00" and "8:00" count as different schedules.
		If mHoraInicioTurno1 <> mpHoraInicioTurno1 Then Exit Function
		If mHoraFimTurno1 <> mpHoraFimTurno1 Then Exit Function
		If mHoraInicioTurno2 <> mpHoraInicioTurno2 Then Exit Function
		If mHoraFimTurno2 <> mpHoraFimTurno2 Then Exit Function
		If mDescanso <> mpDescanso Then Exit Function
        If mESTpIntervVariavel <> mpESTpIntervVariavel Then Exit Function
        If mESTpIntervFx1Ini <> mpESTpIntervFx1Ini Then Exit Function
        If mESTpIntervFx1Fim <> mpESTpIntervFx1Fim Then Exit Function
        If mESTpIntervFx2Ini <> mpESTpIntervFx2Ini Then Exit Function
        If mESTpIntervFx2Fim <> mpESTpIntervFx2Fim Then Exit Function
        If mESTpIntervFx3Ini <> mpESTpIntervFx3Ini Then Exit Function
        If mESTpIntervFx3Fim <> mpESTpIntervFx3Fim Then Exit Function
        If mESTpIntervFx4Ini <> mpESTpIntervFx4Ini Then Exit Function
        If mESTpIntervFx4Fim <> mpESTpIntervFx4Fim Then Exit Function
        If mESTpIntervFx5Ini <> mpESTpIntervFx5Ini Then Exit Function
        If mESTpIntervFx5Fim <> mpESTpIntervFx5Fim Then Exit Function
        If mESTpIntervFx6Ini <> mpESTpIntervFx6Ini Then Exit Function
        If mESTpIntervFx6Fim <> mpESTpIntervFx6Fim Then Exit Function
        If mESTpIntervFx7Ini <> mpESTpIntervFx7Ini Then Exit Function
        If mESTpIntervFx7Fim <> mpESTpIntervFx7Fim Then Exit Function
        If mESTpIntervFx8Ini <> mpESTpIntervFx8Ini Then Exit Function
        If mESTpIntervFx8Fim <> mpESTpIntervFx8Fim Then Exit Function

        
        If mESdurInterv1 <> mpESdurInterv1 Then Exit Function
        If mESdurInterv2 <> mpESdurInterv2 Then Exit Function
        If mESdurInterv3 <> mpESdurInterv3 Then Exit Function
        If mESdurInterv4 <> mpESdurInterv4 Then Exit Function
        If mESdurInterv5 <> mpESdurInterv5 Then Exit Function
        If mESdurInterv6 <> mpESdurInterv6 Then Exit Function
        If mESdurInterv7 <> mpESdurInterv7 Then Exit Function
        If mESdurInterv8 <> mpESdurInterv8 Then Exit Function

        
        If mESTipoIntervalo0 <> mpESTipoIntervalo0 Then Exit Function
        If mESTipoIntervalo1 <> mpESTipoIntervalo1 Then Exit Function
        If mESTipoIntervalo2 <> mpESTipoIntervalo2 Then Exit Function
        If mESTipoIntervalo3 <> mpESTipoIntervalo3 Then Exit Function
        If mESTipoIntervalo4 <> mpESTipoIntervalo4 Then Exit Function
        If mESTipoIntervalo4 <> mpESTipoIntervalo4 Then Exit Function
        If mESTipoIntervalo5 <> mpESTipoIntervalo5 Then Exit Function
        If mESTipoIntervalo5 <> mpESTipoIntervalo5 Then Exit Function
        If mESTipoIntervalo6 <> mpESTipoIntervalo6 Then Exit Function
        If mESTipoIntervalo7 <> mpESTipoIntervalo7 Then Exit Function
        If mESTipoIntervalo8 <> mpESTipoIntervalo8 Then Exit Function

        
        If mESdurJornada <> mpESdurJornada Then Exit Function
		fJorIgual = True
		Exit Function
' After showing the error, the function returns False, so BuscaJornadaseSocial closes the group at
' this row.
L0: 
        Dim vbMsg As Short
        vbMsg = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Compara Jornada")
	End Function
	
	''' <summary>
	''' Promotes the look-ahead row to current when a new group starts, so the cursor need not move
	''' back. The caller clears mCodJorESocial first, so this append leaves exactly the new group's
	''' first day code.
	''' </summary>
	Private Sub sMoveDadosAnt()
		On Error GoTo L0
		
		mCodEmpresa = mpCodEmpresa
		mCodHorario = mpCodHorario
		mDiaSemana = mpDiaSemana
		mHoraInicioTurno1 = mpHoraInicioTurno1
		mHoraFimTurno1 = mpHoraFimTurno1
		mHoraInicioTurno2 = mpHoraInicioTurno2
		mHoraFimTurno2 = mpHoraFimTurno2
		mDescanso = mpDescanso
		mHorasDia = mpHorasDia
        mESTpIntervVariavel = mpESTpIntervVariavel
        mESTpIntervFx1Ini = mpESTpIntervFx1Ini
        mESTpIntervFx1Fim = mpESTpIntervFx1Fim
        mESTpIntervFx2Ini = mpESTpIntervFx2Ini
        mESTpIntervFx2Fim = mpESTpIntervFx2Fim
        mESTpIntervFx3Ini = mpESTpIntervFx3Ini
        mESTpIntervFx3Fim = mpESTpIntervFx3Fim
        mESTpIntervFx4Ini = mpESTpIntervFx4Ini
        mESTpIntervFx4Fim = mpESTpIntervFx4Fim
        mESTpIntervFx5Ini = mpESTpIntervFx5Ini
        mESTpIntervFx5Fim = mpESTpIntervFx5Fim
        mESTpIntervFx6Ini = mpESTpIntervFx6Ini
        mESTpIntervFx6Fim = mpESTpIntervFx6Fim
        mESTpIntervFx7Ini = mpESTpIntervFx7Ini
        mESTpIntervFx7Fim = mpESTpIntervFx7Fim
        mESTpIntervFx8Ini = mpESTpIntervFx8Ini
        mESTpIntervFx8Fim = mpESTpIntervFx8Fim


        mESdurInterv1 = mpESdurInterv1
        mESdurInterv2 = mpESdurInterv2
        mESdurInterv3 = mpESdurInterv3
        mESdurInterv4 = mpESdurInterv4
        mESdurInterv5 = mpESdurInterv5
        mESdurInterv6 = mpESdurInterv6
        mESdurInterv7 = mpESdurInterv7
        mESdurInterv8 = mpESdurInterv8
        
        
        mESTipoIntervalo0 = mpESTipoIntervalo0
        mESTipoIntervalo1 = mpESTipoIntervalo1
        mESTipoIntervalo2 = mpESTipoIntervalo2
        mESTipoIntervalo3 = mpESTipoIntervalo3
        mESTipoIntervalo4 = mpESTipoIntervalo4
        mESTipoIntervalo4 = mpESTipoIntervalo4
        mESTipoIntervalo5 = mpESTipoIntervalo5
        mESTipoIntervalo5 = mpESTipoIntervalo5
        mESTipoIntervalo6 = mpESTipoIntervalo6
        mESTipoIntervalo7 = mpESTipoIntervalo7
        mESTipoIntervalo8 = mpESTipoIntervalo8
        
        
        mESdurJornada = mpESdurJornada
        ' Same conversion as in BuscaJornadaseSocial: the Short is prefixed with "0", turned back
        ' into a Short, and mapped to its code.
        mCodJorESocial = mCodJorESocial & fDiaESocial(CShort(0 & mpDiaSemana))
        mRetorno = 0
		Exit Sub
L0: 
        Dim vbMsg As Short
        vbMsg = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Reads the row under the cursor into the look-ahead fields only. Null columns become "" or 0,
	''' the same defaults sMoveDados uses, so fJorIgual compares like with like.
	''' </summary>
	Private Sub sMoveDadosProx()
		On Error GoTo L0
		
		' A missing or exhausted cursor leaves the look-ahead fields as they were and reports 1.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		' With Option Strict Off, each non-null column value is converted implicitly to the
		' field's type. A value that cannot be converted raises an error and ends with Retorno 2.
		If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
			mpCodEmpresa = ""
		Else
			mpCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		If IsDBNull(mDset.Fields("CodHorario").Value) Then
			mpCodHorario = ""
		Else
			mpCodHorario = mDset.Fields("CodHorario").Value
		End If
		If IsDBNull(mDset.Fields("DiaSemana").Value) Then
			mpDiaSemana = 0
		Else
			mpDiaSemana = mDset.Fields("DiaSemana").Value
		End If
		If IsDBNull(mDset.Fields("HoraInicioTurno1").Value) Then
			mpHoraInicioTurno1 = ""
		Else
			mpHoraInicioTurno1 = mDset.Fields("HoraInicioTurno1").Value
		End If
		If IsDBNull(mDset.Fields("HoraFimTurno1").Value) Then
			mpHoraFimTurno1 = ""
		Else
			mpHoraFimTurno1 = mDset.Fields("HoraFimTurno1").Value
		End If
		If IsDBNull(mDset.Fields("HoraInicioTurno2").Value) Then
			mpHoraInicioTurno2 = ""
		Else
			mpHoraInicioTurno2 = mDset.Fields("HoraInicioTurno2").Value
		End If
		If IsDBNull(mDset.Fields("HoraFimTurno2").Value) Then
			mpHoraFimTurno2 = ""
		Else
			mpHoraFimTurno2 = mDset.Fields("HoraFimTurno2").Value
		End If
		If IsDBNull(mDset.Fields("Descanso").Value) Then
			mpDescanso = 0
		Else
			mpDescanso = mDset.Fields("Descanso").Value
		End If
		If IsDBNull(mDset.Fields("HorasDia").Value) Then
			mpHorasDia = 0#
		Else
			' HorasDia goes through the same formatting call as in sMoveDados, so both copies hold
			' comparable numbers.
			mpHorasDia = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("HorasDia").Value)
		End If

        If IsDBNull(mDset.Fields("ESTpIntervVariavel").Value) Then
            mpESTpIntervVariavel = 0
        Else
            mpESTpIntervVariavel = mDset.Fields("ESTpIntervVariavel").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx1Ini").Value) Then
            mpESTpIntervFx1Ini = ""
        Else
            mpESTpIntervFx1Ini = mDset.Fields("ESTpIntervFx1Ini").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx1Fim").Value) Then
            mpESTpIntervFx1Fim = ""
        Else
            mpESTpIntervFx1Fim = mDset.Fields("ESTpIntervFx1Fim").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx2Ini").Value) Then
            mpESTpIntervFx2Ini = ""
        Else
            mpESTpIntervFx2Ini = mDset.Fields("ESTpIntervFx2Ini").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx2Fim").Value) Then
            mpESTpIntervFx2Fim = ""
        Else
            mpESTpIntervFx2Fim = mDset.Fields("ESTpIntervFx2Fim").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx3Ini").Value) Then
            mpESTpIntervFx3Ini = ""
        Else
            mpESTpIntervFx3Ini = mDset.Fields("ESTpIntervFx3Ini").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx3Fim").Value) Then
            mpESTpIntervFx3Fim = ""
        Else
            mpESTpIntervFx3Fim = mDset.Fields("ESTpIntervFx3Fim").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx4Ini").Value) Then
            mpESTpIntervFx4Ini = ""
        Else
            mpESTpIntervFx4Ini = mDset.Fields("ESTpIntervFx4Ini").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx4Fim").Value) Then
            mpESTpIntervFx4Fim = ""
        Else
            mpESTpIntervFx4Fim = mDset.Fields("ESTpIntervFx4Fim").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx5Ini").Value) Then
            mpESTpIntervFx5Ini = ""
        Else
            mpESTpIntervFx5Ini = mDset.Fields("ESTpIntervFx5Ini").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx5Fim").Value) Then
            mpESTpIntervFx5Fim = ""
        Else
            mpESTpIntervFx5Fim = mDset.Fields("ESTpIntervFx5Fim").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx6Ini").Value) Then
            mpESTpIntervFx6Ini = ""
        Else
            mpESTpIntervFx6Ini = mDset.Fields("ESTpIntervFx6Ini").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx6Fim").Value) Then
            mpESTpIntervFx6Fim = ""
        Else
            mpESTpIntervFx6Fim = mDset.Fields("ESTpIntervFx6Fim").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx7Ini").Value) Then
            mpESTpIntervFx7Ini = ""
        Else
            mpESTpIntervFx7Ini = mDset.Fields("ESTpIntervFx7Ini").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx7Fim").Value) Then
            mpESTpIntervFx7Fim = ""
        Else
            mpESTpIntervFx7Fim = mDset.Fields("ESTpIntervFx7Fim").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx8Ini").Value) Then
            mpESTpIntervFx8Ini = ""
        Else
            mpESTpIntervFx8Ini = mDset.Fields("ESTpIntervFx8Ini").Value
        End If
        If IsDBNull(mDset.Fields("ESTpIntervFx8Fim").Value) Then
            mpESTpIntervFx8Fim = ""
        Else
            mpESTpIntervFx8Fim = mDset.Fields("ESTpIntervFx8Fim").Value
        End If

        If IsDBNull(mDset.Fields("ESdurInterv1").Value) Then
            mpESdurInterv1 = 0
        Else
            mpESdurInterv1 = mDset.Fields("ESdurInterv1").Value
        End If
        If IsDBNull(mDset.Fields("ESdurInterv2").Value) Then
            mpESdurInterv2 = 0
        Else
            mpESdurInterv2 = mDset.Fields("ESdurInterv2").Value
        End If
        If IsDBNull(mDset.Fields("ESdurInterv3").Value) Then
            mpESdurInterv3 = 0
        Else
            mpESdurInterv3 = mDset.Fields("ESdurInterv3").Value
        End If
        If IsDBNull(mDset.Fields("ESdurInterv4").Value) Then
            mpESdurInterv4 = 0
        Else
            mpESdurInterv4 = mDset.Fields("ESdurInterv4").Value
        End If
        If IsDBNull(mDset.Fields("ESdurInterv5").Value) Then
            mpESdurInterv5 = 0
        Else
            mpESdurInterv5 = mDset.Fields("ESdurInterv5").Value
        End If
        If IsDBNull(mDset.Fields("ESdurInterv6").Value) Then
            mpESdurInterv6 = 0
        Else
            mpESdurInterv6 = mDset.Fields("ESdurInterv6").Value
        End If
        If IsDBNull(mDset.Fields("ESdurInterv7").Value) Then
            mpESdurInterv7 = 0
        Else
            mpESdurInterv7 = mDset.Fields("ESdurInterv7").Value
        End If
        If IsDBNull(mDset.Fields("ESdurInterv8").Value) Then
            mpESdurInterv8 = 0
        Else
            mpESdurInterv8 = mDset.Fields("ESdurInterv8").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoIntervalo0").Value) Then
            mpESTipoIntervalo0 = 0
        Else
            mpESTipoIntervalo0 = mDset.Fields("ESTipoIntervalo0").Value
        End If
        If IsDBNull(mDset.Fields("ESTipoIntervalo1").Value) Then
            mpESTipoIntervalo1 = 0
        Else
            mpESTipoIntervalo1 = mDset.Fields("ESTipoIntervalo1").Value
        End If
        If IsDBNull(mDset.Fields("ESTipoIntervalo2").Value) Then
            mpESTipoIntervalo2 = 0
        Else
            mpESTipoIntervalo2 = mDset.Fields("ESTipoIntervalo2").Value
        End If
        If IsDBNull(mDset.Fields("ESTipoIntervalo3").Value) Then
            mpESTipoIntervalo3 = 0
        Else
            mpESTipoIntervalo3 = mDset.Fields("ESTipoIntervalo3").Value
        End If
        If IsDBNull(mDset.Fields("ESTipoIntervalo4").Value) Then
            mpESTipoIntervalo4 = 0
        Else
            mpESTipoIntervalo4 = mDset.Fields("ESTipoIntervalo4").Value
        End If
        If IsDBNull(mDset.Fields("ESTipoIntervalo4").Value) Then
            mpESTipoIntervalo4 = 0
        Else
            mpESTipoIntervalo4 = mDset.Fields("ESTipoIntervalo4").Value
        End If
        If IsDBNull(mDset.Fields("ESTipoIntervalo5").Value) Then
            mpESTipoIntervalo5 = 0
        Else
            mpESTipoIntervalo5 = mDset.Fields("ESTipoIntervalo5").Value
        End If
        If IsDBNull(mDset.Fields("ESTipoIntervalo5").Value) Then
            mpESTipoIntervalo5 = 0
        Else
            mpESTipoIntervalo5 = mDset.Fields("ESTipoIntervalo5").Value
        End If
        If IsDBNull(mDset.Fields("ESTipoIntervalo6").Value) Then
            mpESTipoIntervalo6 = 0
        Else
            mpESTipoIntervalo6 = mDset.Fields("ESTipoIntervalo6").Value
        End If
        If IsDBNull(mDset.Fields("ESTipoIntervalo7").Value) Then
            mpESTipoIntervalo7 = 0
        Else
            mpESTipoIntervalo7 = mDset.Fields("ESTipoIntervalo7").Value
        End If
        If IsDBNull(mDset.Fields("ESTipoIntervalo8").Value) Then
            mpESTipoIntervalo8 = 0
        Else
            mpESTipoIntervalo8 = mDset.Fields("ESTipoIntervalo8").Value
        End If

        If IsDBNull(mDset.Fields("ESdurJornada").Value) Then
            mpESdurJornada = 0
        Else
            mpESdurJornada = mDset.Fields("ESdurJornada").Value
        End If
		mRetorno = 0
		Exit Sub
L0: 
        Dim vbMsg As Short
        vbMsg = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDadosProx")
		mRetorno = 2
	End Sub

    ''' <summary>
    ''' The variable-interval flag of the current row. fJorIgual compares it, and both INSERT and
    ''' UPDATE write it.
    ''' </summary>
    Public Property ESTpIntervVariavel As Short
        Get
            Return mESTpIntervVariavel
        End Get
        Set(value As Short)
            mESTpIntervVariavel = value
        End Set
    End Property

    Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	''' <summary>
	''' Opens, for the current company, every row with DiaSemana 2, ordered by CodHorario, and loads
	''' the first row. That gives one row per schedule code for that day value, and callers move
	''' through the rest with LeProximo.
	''' </summary>
	Public Sub MontaSetGeral()
		On Error GoTo L0
		Dim Sel As String
		
		If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

        If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		
        ' The previous cursor is released before a new one is opened, since mDset can only hold
        ' one set.
        FechaRecordset(mDset)
        mDset = Nothing
		
		' This new Recordset is replaced by the object that Execute returns just below.
		mDset = New ADODB.Recordset
		
		' Values are embedded with the markers $[...] for text and % for integers.
		' CR77Lib.oSQL.CR_Traduz turns the statement into the SQL actually executed, read back
		' from CR_SQLGerado.
		Sel = "SELECT * FROM RGL_HORARIO_DIA"
		Sel = Sel & " WHERE "
		Sel = Sel & " CodEmpresa =$[" & mCodEmpresa & "]"
		Sel = Sel & " AND DiaSemana = %2"
		Sel = Sel & " ORDER BY CodHorario ASC"
		
		With CR77Lib.oSQL
			If .CR_Traduz(Sel) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet")
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' An empty result reports 1 and leaves the current fields untouched.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		' Loading the first row also sets Retorno to 0 through sMoveDados.
		Call sMoveDados()
		
		Exit Sub
L0: 
        Dim vbMsg As Short
        vbMsg = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")
		mRetorno = 2
	End Sub
	
	Public Property CodHorario() As String
		Get
			CodHorario = mCodHorario
		End Get
		Set(ByVal Value As String)
			mCodHorario = Value
		End Set
	End Property
	
	Public Property DiaSemana() As Short
		Get
			DiaSemana = mDiaSemana
		End Get
		Set(ByVal Value As Short)
			mDiaSemana = Value
		End Set
	End Property
	
	Public Property HoraInicioTurno1() As String
		Get
			HoraInicioTurno1 = mHoraInicioTurno1
		End Get
		Set(ByVal Value As String)
			mHoraInicioTurno1 = Value
		End Set
    End Property

    Public Property ESTpIntervFx1Ini() As String
        Get
            ESTpIntervFx1Ini = mESTpIntervFx1Ini
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx1Ini = Value
        End Set
    End Property

    Public Property ESTpIntervFx2Ini() As String
        Get
            ESTpIntervFx2Ini = mESTpIntervFx2Ini
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx2Ini = Value
        End Set
    End Property

    Public Property ESTpIntervFx3Ini() As String
        Get
            ESTpIntervFx3Ini = mESTpIntervFx3Ini
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx3Ini = Value
        End Set
    End Property

    Public Property ESTpIntervFx4Ini() As String
        Get
            ESTpIntervFx4Ini = mESTpIntervFx4Ini
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx4Ini = Value
        End Set
    End Property

    Public Property ESTpIntervFx1Fim() As String
        Get
            ESTpIntervFx1Fim = mESTpIntervFx1Fim
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx1Fim = Value
        End Set
    End Property

    Public Property ESTpIntervFx5Fim() As String
        Get
            ESTpIntervFx5Fim = mESTpIntervFx5Fim
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx5Fim = Value
        End Set
    End Property

    Public Property ESTpIntervFx5Ini() As String
        Get
            ESTpIntervFx5Ini = mESTpIntervFx5Ini
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx5Ini = Value
        End Set
    End Property

    Public Property ESTpIntervFx6Ini() As String
        Get
            ESTpIntervFx6Ini = mESTpIntervFx6Ini
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx6Ini = Value
        End Set
    End Property

    Public Property ESTpIntervFx7Ini() As String
        Get
            ESTpIntervFx7Ini = mESTpIntervFx7Ini
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx7Ini = Value
        End Set
    End Property

    Public Property ESTpIntervFx8Ini() As String
        Get
            ESTpIntervFx8Ini = mESTpIntervFx8Ini
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx8Ini = Value
        End Set
    End Property

    Public Property ESTpIntervFx6Fim() As String
        Get
            ESTpIntervFx6Fim = mESTpIntervFx6Fim
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx6Fim = Value
        End Set
    End Property

    Public Property ESTpIntervFx7Fim() As String
        Get
            ESTpIntervFx7Fim = mESTpIntervFx7Fim
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx7Fim = Value
        End Set
    End Property

    Public Property ESTpIntervFx8Fim() As String
        Get
            ESTpIntervFx8Fim = mESTpIntervFx8Fim
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx8Fim = Value
        End Set
    End Property

    Public Property ESTpIntervFx2Fim() As String
        Get
            ESTpIntervFx2Fim = mESTpIntervFx2Fim
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx2Fim = Value
        End Set
    End Property

    Public Property ESTpIntervFx3Fim() As String
        Get
            ESTpIntervFx3Fim = mESTpIntervFx3Fim
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx3Fim = Value
        End Set
    End Property

    Public Property ESTpIntervFx4Fim() As String
        Get
            ESTpIntervFx4Fim = mESTpIntervFx4Fim
        End Get
        Set(ByVal Value As String)
            mESTpIntervFx4Fim = Value
        End Set
    End Property

    Public Property HoraFimTurno1() As String
		Get
			HoraFimTurno1 = mHoraFimTurno1
		End Get
		Set(ByVal Value As String)
			mHoraFimTurno1 = Value
		End Set
	End Property
	
	Public Property HoraInicioTurno2() As String
		Get
			HoraInicioTurno2 = mHoraInicioTurno2
		End Get
		Set(ByVal Value As String)
			mHoraInicioTurno2 = Value
		End Set
	End Property
	
	Public Property HoraFimTurno2() As String
		Get
			HoraFimTurno2 = mHoraFimTurno2
		End Get
		Set(ByVal Value As String)
			mHoraFimTurno2 = Value
		End Set
	End Property
	
	Public Property Descanso() As Short
		Get
			Descanso = mDescanso
		End Get
		Set(ByVal Value As Short)
			mDescanso = Value
		End Set
	End Property

    Public Property ESdurJornada() As Short
        Get
            ESdurJornada = mESdurJornada
        End Get
        Set(value As Short)
            mESdurJornada = value
        End Set
    End Property

    Public Property ESdurInterv1() As Short
        Get
            ESdurInterv1 = mESdurInterv1
        End Get
        Set(value As Short)
            mESdurInterv1 = value
        End Set
    End Property


    Public Property ESTipoIntervalo1() As Short
        Get
            ESTipoIntervalo1 = mESTipoIntervalo1
        End Get
        Set(value As Short)
            mESTipoIntervalo1 = value
        End Set
    End Property

    Public Property ESTipoIntervalo0() As Short
        Get
            ESTipoIntervalo0 = mESTipoIntervalo0
        End Get
        Set(value As Short)
            mESTipoIntervalo0 = value
        End Set
    End Property

    Public Property ESTipoIntervalo2() As Short
        Get
            ESTipoIntervalo2 = mESTipoIntervalo2
        End Get
        Set(value As Short)
            mESTipoIntervalo2 = value
        End Set
    End Property

    Public Property ESTipoIntervalo3() As Short
        Get
            ESTipoIntervalo3 = mESTipoIntervalo3
        End Get
        Set(value As Short)
            mESTipoIntervalo3 = value
        End Set
    End Property

    Public Property ESTipoIntervalo4() As Short
        Get
            ESTipoIntervalo4 = mESTipoIntervalo4
        End Get
        Set(value As Short)
            mESTipoIntervalo4 = value
        End Set
    End Property

    Public Property ESTipoIntervalo5() As Short
        Get
            ESTipoIntervalo5 = mESTipoIntervalo5
        End Get
        Set(value As Short)
            mESTipoIntervalo5 = value
        End Set
    End Property

    Public Property ESTipoIntervalo6() As Short
        Get
            ESTipoIntervalo6 = mESTipoIntervalo6
        End Get
        Set(value As Short)
            mESTipoIntervalo6 = value
        End Set
    End Property

    Public Property ESTipoIntervalo7() As Short
        Get
            ESTipoIntervalo7 = mESTipoIntervalo7
        End Get
        Set(value As Short)
            mESTipoIntervalo7 = value
        End Set
    End Property

    Public Property ESTipoIntervalo8() As Short
        Get
            ESTipoIntervalo8 = mESTipoIntervalo8
        End Get
        Set(value As Short)
            mESTipoIntervalo8 = value
        End Set
    End Property

    Public Property ESdurInterv2() As Short
        Get
            ESdurInterv2 = mESdurInterv2
        End Get
        Set(value As Short)
            mESdurInterv2 = value
        End Set
    End Property

    Public Property ESdurInterv3() As Short
        Get
            ESdurInterv3 = mESdurInterv3
        End Get
        Set(value As Short)
            mESdurInterv3 = value
        End Set
    End Property

    Public Property ESdurInterv4() As Short
        Get
            ESdurInterv4 = mESdurInterv4
        End Get
        Set(value As Short)
            mESdurInterv4 = value
        End Set
    End Property

    Public Property ESdurInterv5() As Short
        Get
            ESdurInterv5 = mESdurInterv5
        End Get
        Set(value As Short)
            mESdurInterv5 = value
        End Set
    End Property

    Public Property ESdurInterv6() As Short
        Get
            ESdurInterv6 = mESdurInterv6
        End Get
        Set(value As Short)
            mESdurInterv6 = value
        End Set
    End Property

    Public Property ESdurInterv7() As Short
        Get
            ESdurInterv7 = mESdurInterv7
        End Get
        Set(value As Short)
            mESdurInterv7 = value
        End Set
    End Property

    Public Property ESdurInterv8() As Short
        Get
            ESdurInterv8 = mESdurInterv8
        End Get
        Set(value As Short)
            mESdurInterv8 = value
        End Set
    End Property

    Public Property HorasDia() As Double
        Get
            HorasDia = mHorasDia
        End Get
        Set(ByVal Value As Double)
            mHorasDia = Value
        End Set

    End Property
	
    ''' <summary>
    ''' Setting the connection also sets mTotalSet to True. Anyone who needs a single-day MontaSet
    ''' must assign TotalSet = False after this property.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = Value
            mTotalSet = True
        End Set
    End Property
	
	''' <summary>
	''' 0 means success, 1 means nothing found or the end was reached, and 2 means an error was
	''' shown. It keeps its value until the next call that assigns it; BuscaChave does not assign
	''' it.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	''' <summary>
	''' False limits MontaSet and MontaSetDiaVariavel to the day in DiaSemana. True returns every
	''' day of the schedule in order.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Any value other than -1 unblocks the query methods.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Opens the rows for the current company and schedule and loads the first one. With mTotalSet
	''' False, only the row for mDiaSemana is read; otherwise all days are read in DiaSemana order,
	''' to be walked with LeProximo.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo L0
		Dim Sel As String

        If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If

        If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		
        FechaRecordset(mDset)
        mDset = Nothing
		
		mDset = New ADODB.Recordset
		
		Sel = "SELECT * FROM RGL_HORARIO_DIA"
		Sel = Sel & " WHERE "
		Sel = Sel & " CodEmpresa =$[" & mCodEmpresa & "]"
		Sel = Sel & " AND CodHorario =$[" & mCodHorario & "]"
		' The single-day branch has no ORDER BY because at most one row matches the full key.
		If Not mTotalSet Then
			Sel = Sel & " AND DiaSemana = %" & CStr(mDiaSemana)
		Else
			Sel = Sel & " ORDER BY DiaSemana ASC"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(Sel) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet")
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' For a single-day read, Retorno 1 here means that day does not exist for this schedule.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
        End If
        Call sMoveDados()
		
		Exit Sub
L0: 
        Dim vbMsg As Short
        vbMsg = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")
		mRetorno = 2
	End Sub
	
    ''' <summary>
    ''' Works like MontaSet on RGL_HORARIO_DIA_VARIAVEL and keeps only rows with Descanso 0. The row
    ''' is loaded by sMoveDados, so that table must supply every column sMoveDados reads, or a
    ''' runtime error ends the call with Retorno 2.
    ''' </summary>
    Public Sub MontaSetDiaVariavel()
        On Error GoTo L0
        Dim Sel As String

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If


        FechaRecordset(mDset)
        mDset = Nothing

        mDset = New ADODB.Recordset

        Sel = "SELECT * FROM RGL_HORARIO_DIA_VARIAVEL"
        Sel = Sel & " WHERE "
        Sel = Sel & " CodEmpresa =$[" & mCodEmpresa & "]"
        Sel = Sel & " AND CodHorario =$[" & mCodHorario & "]"
        Sel = Sel & " AND Descanso = %0"
        If Not mTotalSet Then
            Sel = Sel & " AND DiaSemana = %" & CStr(mDiaSemana)
        Else
            Sel = Sel & " ORDER BY DiaSemana ASC"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(Sel) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet")
                mRetorno = 2
                Exit Sub
            End If
        End With

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        Call sMoveDados()

        Exit Sub
L0:
        Dim vbMsg As Short
        vbMsg = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Checks whether a row with the current company, schedule and day exists and records the
    ''' answer for Salva. It returns that answer, or False on any failure. mBuscaChave becomes True
    ''' only when the query itself ran, so Salva can tell "not found" from "not checked".
    ''' </summary>
    Public Function BuscaChave() As Boolean
		On Error GoTo L2
		Dim Sel As String
		Dim rBC As ADODB.Recordset
		
		' Both flags start False so that every exit taken before the query finishes leaves Salva
		' blocked.
		mBuscaChave = False
		BuscaChave = False

        ' These guards report the error and return False without touching Retorno.
        If mCnx Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If

        If mTipoBanco = -1 Then
			Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		Sel = "SELECT * FROM RGL_HORARIO_DIA"
		Sel = Sel & " WHERE "
		Sel = Sel & " CodEmpresa =$[" & mCodEmpresa & "]"
		Sel = Sel & " AND CodHorario =$[" & mCodHorario & "]"
		Sel = Sel & " AND DiaSemana = %" & CStr(mDiaSemana)
		
		With CR77Lib.oSQL
			If .CR_Traduz(Sel) Then
				rBC = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave")
				' A translation failure skips setting mBuscaChave, so it stays False, and jumps to
				' the cleanup of the local recordset.
				GoTo L1
			End If
		End With
		
		' Only the presence of a row matters; its columns are not loaded into the fields.
		If rBC.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
' Both the normal path and the error path end here, so the local recordset is handed to
' FechaRecordset on every path that reached the query.
L1: 
		
		FechaRecordset(rBC)
		rBC = Nothing
		Exit Function
' On error the flags are forced to False and control resumes at the cleanup label.
L2: 
        Dim vbMsg As Short
        vbMsg = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave")
		mBuscaChave = False
		BuscaChave = False
		Resume L1
	End Function
	
	''' <summary>
	''' Writes the current fields to RGL_HORARIO_DIA. pModo 1 inserts and any other value updates,
	''' and BuscaChave must have run beforehand. With pTodas non-zero, the insert creates rows for
	''' DiaSemana 2 through 6 with identical values. Retorno is 0 on success and 2 on refusal or
	''' error.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short, Optional ByVal pTodas As Short = 0)
		On Error GoTo L3
		Dim Sel As String
		Dim mExecIns As Short
		
		' Without a completed lookup the method cannot know whether the key exists, so it stops
		' with error 1024.
		If Not mBuscaChave Then
			Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Decision table: key absent with pModo 1 inserts; key absent with any other mode fails
		' with error 45; key present with a mode other than 1 updates; key present with pModo 1
		' fails with error 15.
		If Not mChaveExiste Then
			If pModo = 1 Then
				mExecIns = 1
			Else
				Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 1)
				mRetorno = 2
				Exit Sub
			End If
		ElseIf pModo <> 1 Then 
			mExecIns = 0
		Else
			Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
L1: 
		
		If mExecIns = 1 Then
			' pTodas 0 inserts a single row using the current DiaSemana.
			If pTodas = 0 Then
				Sel = "INSERT INTO RGL_HORARIO_DIA("
				Sel = Sel & "CodEmpresa,"
				Sel = Sel & "CodHorario,"
				Sel = Sel & "DiaSemana,"
				Sel = Sel & "HoraInicioTurno1,"
				Sel = Sel & "HoraFimTurno1,"
				Sel = Sel & "HoraInicioTurno2,"
				Sel = Sel & "HoraFimTurno2,"
				Sel = Sel & "Descanso,"
				Sel = Sel & "HorasDia,"
                Sel = Sel & "ESTpIntervVariavel ,"
                Sel = Sel & "ESTpIntervFx1Ini,"
                Sel = Sel & "ESTpIntervFx1Fim ,"
                Sel = Sel & "ESTpIntervFx2Ini,"
                Sel = Sel & "ESTpIntervFx2Fim ,"
                Sel = Sel & "ESTpIntervFx3Ini ,"
                Sel = Sel & "ESTpIntervFx3Fim ,"
                Sel = Sel & "ESTpIntervFx4Ini ,"
                Sel = Sel & "ESTpIntervFx4Fim,"
                Sel = Sel & "ESTpIntervFx5Ini,"
                Sel = Sel & "ESTpIntervFx5Fim ,"
                Sel = Sel & "ESTpIntervFx6Ini,"
                Sel = Sel & "ESTpIntervFx6Fim ,"
                Sel = Sel & "ESTpIntervFx7Ini ,"
                Sel = Sel & "ESTpIntervFx7Fim ,"
                Sel = Sel & "ESTpIntervFx8Ini ,"
                Sel = Sel & "ESTpIntervFx8Fim,"
                Sel = Sel & "ESdurInterv1 ,"
                Sel = Sel & "ESdurInterv2 ,"
                Sel = Sel & "ESdurInterv3 ,"
                Sel = Sel & "ESdurInterv4 ,"
                Sel = Sel & "ESdurInterv5 ,"
                Sel = Sel & "ESdurInterv6 ,"
                Sel = Sel & "ESdurInterv7 ,"
                Sel = Sel & "ESdurInterv8 ,"
                Sel = Sel & "ESTipoIntervalo0 ,"
                Sel = Sel & "ESTipoIntervalo1 ,"
                Sel = Sel & "ESTipoIntervalo2 ,"
                Sel = Sel & "ESTipoIntervalo3 ,"
                Sel = Sel & "ESTipoIntervalo4 ,"
                Sel = Sel & "ESTipoIntervalo5 ,"
                Sel = Sel & "ESTipoIntervalo6 ,"
                Sel = Sel & "ESTipoIntervalo7 ,"
                Sel = Sel & "ESTipoIntervalo8 ,"
                Sel = Sel & "ESdurJornada )"
				
                Sel = Sel & " VALUES ("
                
                ' Text columns go inside $[...], Short columns after %, and HorasDia after #.
                ' CR_Traduz converts the whole statement, so the column list and the value list
                ' must stay in the same order.
                Sel = Sel & "$[" & mCodEmpresa & "],"
				Sel = Sel & "$[" & mCodHorario & "],"
				Sel = Sel & "%" & CStr(mDiaSemana) & ","
				Sel = Sel & "$[" & mHoraInicioTurno1 & "],"
				Sel = Sel & "$[" & mHoraFimTurno1 & "],"
				Sel = Sel & "$[" & mHoraInicioTurno2 & "],"
				Sel = Sel & "$[" & mHoraFimTurno2 & "],"
				Sel = Sel & "%" & CStr(mDescanso) & ","
                Sel = Sel & "#" & CStr(mHorasDia) & ","
                Sel = Sel & "%" & CStr(mESTpIntervVariavel) & ","
                Sel = Sel & "$[" & mESTpIntervFx1Ini & "],"
                Sel = Sel & "$[" & mESTpIntervFx1Fim & "],"
                Sel = Sel & "$[" & mESTpIntervFx2Ini & "],"
                Sel = Sel & "$[" & mESTpIntervFx2Fim & "],"
                Sel = Sel & "$[" & mESTpIntervFx3Ini & "],"
                Sel = Sel & "$[" & mESTpIntervFx3Fim & "],"
                Sel = Sel & "$[" & mESTpIntervFx4Ini & "],"
                Sel = Sel & "$[" & mESTpIntervFx4Fim & "],"
                Sel = Sel & "$[" & mESTpIntervFx5Ini & "],"
                Sel = Sel & "$[" & mESTpIntervFx5Fim & "],"
                Sel = Sel & "$[" & mESTpIntervFx6Ini & "],"
                Sel = Sel & "$[" & mESTpIntervFx6Fim & "],"
                Sel = Sel & "$[" & mESTpIntervFx7Ini & "],"
                Sel = Sel & "$[" & mESTpIntervFx7Fim & "],"
                Sel = Sel & "$[" & mESTpIntervFx8Ini & "],"
                Sel = Sel & "$[" & mESTpIntervFx8Fim & "],"
                Sel = Sel & "%" & CStr(mESdurInterv1) & ","
                Sel = Sel & "%" & CStr(mESdurInterv2) & ","
                Sel = Sel & "%" & CStr(mESdurInterv3) & ","
                Sel = Sel & "%" & CStr(mESdurInterv4) & ","
                Sel = Sel & "%" & CStr(mESdurInterv5) & ","
                Sel = Sel & "%" & CStr(mESdurInterv6) & ","
                Sel = Sel & "%" & CStr(mESdurInterv7) & ","
                Sel = Sel & "%" & CStr(mESdurInterv8) & ","
                Sel = Sel & "%" & CStr(mESTipoIntervalo0) & ","
                Sel = Sel & "%" & CStr(mESTipoIntervalo1) & ","
                Sel = Sel & "%" & CStr(mESTipoIntervalo2) & ","
                Sel = Sel & "%" & CStr(mESTipoIntervalo3) & ","
                Sel = Sel & "%" & CStr(mESTipoIntervalo4) & ","
                Sel = Sel & "%" & CStr(mESTipoIntervalo5) & ","
                Sel = Sel & "%" & CStr(mESTipoIntervalo6) & ","
                Sel = Sel & "%" & CStr(mESTipoIntervalo7) & ","
                Sel = Sel & "%" & CStr(mESTipoIntervalo8) & ","
                Sel = Sel & "%" & CStr(mESdurJornada) & ")"
                
                

				With CR77Lib.oSQL
					If .CR_Traduz(Sel) Then
						mCnx.Execute(.CR_SQLGerado,  , -1)
					Else
						Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva")
						mRetorno = 2
						Exit Sub
					End If
				End With
			Else
				' The five-day branch ignores the DiaSemana that BuscaChave checked and writes
				' days 2, 3, 4, 5 and 6. When the loop ends, mDiaSemana is 7, and DiaSemana, a
				' later BuscaChave, Salva or Exclui all see 7 unless it is reset.
				mDiaSemana = 2
				' The loop runs five times. For example, the third pass writes DiaSemana 4.
				Do While (mDiaSemana <= 6)
					Sel = "INSERT INTO RGL_HORARIO_DIA("
					Sel = Sel & "CodEmpresa,"
					Sel = Sel & "CodHorario,"
					Sel = Sel & "DiaSemana,"
					Sel = Sel & "HoraInicioTurno1,"
					Sel = Sel & "HoraFimTurno1,"
					Sel = Sel & "HoraInicioTurno2,"
                    Sel = Sel & "HoraFimTurno2,"
                    Sel = Sel & "Descanso,"
                    Sel = Sel & "HorasDia,"
                    Sel = Sel & "ESTpIntervVariavel ,"
                    Sel = Sel & "ESTpIntervFx1Ini,"
                    Sel = Sel & "ESTpIntervFx1Fim ,"
                    Sel = Sel & "ESTpIntervFx2Ini,"
                    Sel = Sel & "ESTpIntervFx2Fim ,"
                    Sel = Sel & "ESTpIntervFx3Ini ,"
                    Sel = Sel & "ESTpIntervFx3Fim ,"
                    Sel = Sel & "ESTpIntervFx4Ini ,"
                    Sel = Sel & "ESTpIntervFx4Fim,"
                    Sel = Sel & "ESTpIntervFx5Ini,"
                    Sel = Sel & "ESTpIntervFx5Fim ,"
                    Sel = Sel & "ESTpIntervFx6Ini,"
                    Sel = Sel & "ESTpIntervFx6Fim ,"
                    Sel = Sel & "ESTpIntervFx7Ini ,"
                    Sel = Sel & "ESTpIntervFx7Fim ,"
                    Sel = Sel & "ESTpIntervFx8Ini ,"
                    Sel = Sel & "ESTpIntervFx8Fim,"
                    Sel = Sel & "ESdurInterv1 ,"
                    Sel = Sel & "ESdurInterv2 ,"
                    Sel = Sel & "ESdurInterv3 ,"
                    Sel = Sel & "ESdurInterv4 ,"
                    Sel = Sel & "ESdurInterv5 ,"
                    Sel = Sel & "ESdurInterv6 ,"
                    Sel = Sel & "ESdurInterv7 ,"
                    Sel = Sel & "ESdurInterv8 ,"
                    Sel = Sel & "ESTipoIntervalo0 ,"
                    Sel = Sel & "ESTipoIntervalo1 ,"
                    Sel = Sel & "ESTipoIntervalo2 ,"
                    Sel = Sel & "ESTipoIntervalo3 ,"
                    Sel = Sel & "ESTipoIntervalo4 ,"
                    Sel = Sel & "ESTipoIntervalo5 ,"
                    Sel = Sel & "ESTipoIntervalo6 ,"
                    Sel = Sel & "ESTipoIntervalo7 ,"
                    Sel = Sel & "ESTipoIntervalo8 ,"
                    Sel = Sel & "ESdurJornada )"
					
					Sel = Sel & " VALUES ("
					
                    Sel = Sel & "$[" & mCodEmpresa & "],"
					Sel = Sel & "$[" & mCodHorario & "],"
					Sel = Sel & "%" & CStr(mDiaSemana) & ","
					Sel = Sel & "$[" & mHoraInicioTurno1 & "],"
					Sel = Sel & "$[" & mHoraFimTurno1 & "],"
					Sel = Sel & "$[" & mHoraInicioTurno2 & "],"
                    Sel = Sel & "$[" & mHoraFimTurno2 & "],"
                    Sel = Sel & "%" & CStr(mDescanso) & ","
                    Sel = Sel & "#" & CStr(mHorasDia) & ","
                    Sel = Sel & "%" & CStr(mESTpIntervVariavel) & ","
                    Sel = Sel & "$[" & mESTpIntervFx1Ini & "],"
                    Sel = Sel & "$[" & mESTpIntervFx1Fim & "],"
                    Sel = Sel & "$[" & mESTpIntervFx2Ini & "],"
                    Sel = Sel & "$[" & mESTpIntervFx2Fim & "],"
                    Sel = Sel & "$[" & mESTpIntervFx3Ini & "],"
                    Sel = Sel & "$[" & mESTpIntervFx3Fim & "],"
                    Sel = Sel & "$[" & mESTpIntervFx4Ini & "],"
                    Sel = Sel & "$[" & mESTpIntervFx4Fim & "],"
                    Sel = Sel & "$[" & mESTpIntervFx5Ini & "],"
                    Sel = Sel & "$[" & mESTpIntervFx5Fim & "],"
                    Sel = Sel & "$[" & mESTpIntervFx6Ini & "],"
                    Sel = Sel & "$[" & mESTpIntervFx6Fim & "],"
                    Sel = Sel & "$[" & mESTpIntervFx7Ini & "],"
                    Sel = Sel & "$[" & mESTpIntervFx7Fim & "],"
                    Sel = Sel & "$[" & mESTpIntervFx8Ini & "],"
                    Sel = Sel & "$[" & mESTpIntervFx8Fim & "],"
                    Sel = Sel & "%" & CStr(mESdurInterv1) & ","
                    Sel = Sel & "%" & CStr(mESdurInterv2) & ","
                    Sel = Sel & "%" & CStr(mESdurInterv3) & ","
                    Sel = Sel & "%" & CStr(mESdurInterv4) & ","
                    Sel = Sel & "%" & CStr(mESdurInterv5) & ","
                    Sel = Sel & "%" & CStr(mESdurInterv6) & ","
                    Sel = Sel & "%" & CStr(mESdurInterv7) & ","
                    Sel = Sel & "%" & CStr(mESdurInterv8) & ","
                    Sel = Sel & "%" & CStr(mESTipoIntervalo0) & ","
                    Sel = Sel & "%" & CStr(mESTipoIntervalo1) & ","
                    Sel = Sel & "%" & CStr(mESTipoIntervalo2) & ","
                    Sel = Sel & "%" & CStr(mESTipoIntervalo3) & ","
                    Sel = Sel & "%" & CStr(mESTipoIntervalo4) & ","
                    Sel = Sel & "%" & CStr(mESTipoIntervalo5) & ","
                    Sel = Sel & "%" & CStr(mESTipoIntervalo6) & ","
                    Sel = Sel & "%" & CStr(mESTipoIntervalo7) & ","
                    Sel = Sel & "%" & CStr(mESTipoIntervalo8) & ","
                    Sel = Sel & "%" & CStr(mESdurJornada) & ")"

                    ' A translation failure in any pass stops the loop with Retorno 2 and keeps
                    ' the rows already inserted.
                    With CR77Lib.oSQL
                        If .CR_Traduz(Sel) Then
                            mCnx.Execute(.CR_SQLGerado, , -1)
                        Else
                            Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva")
                            mRetorno = 2
                            Exit Sub
                        End If
                    End With
                    mDiaSemana = mDiaSemana + 1
				Loop 
			End If
		Else
			' The update rewrites every non-key column from the current fields. The key columns
			' only select the row in the WHERE clause, so this path cannot move a row to another
			' company, schedule or day.
			Sel = "UPDATE RGL_HORARIO_DIA SET "
			Sel = Sel & "HoraInicioTurno1 =$[" & mHoraInicioTurno1 & "],"
			Sel = Sel & "HoraFimTurno1 =$[" & mHoraFimTurno1 & "],"
			Sel = Sel & "HoraInicioTurno2 =$[" & mHoraInicioTurno2 & "],"
			Sel = Sel & "HoraFimTurno2 =$[" & mHoraFimTurno2 & "],"
			Sel = Sel & "Descanso = %" & CStr(mDescanso) & ","
			Sel = Sel & "HorasDia = #" & CStr(mHorasDia) & ","
            Sel = Sel & "ESTpIntervVariavel = %" & CStr(mESTpIntervVariavel) & ","
            Sel = Sel & "ESTpIntervFx1Ini =$[" & mESTpIntervFx1Ini & "],"
            Sel = Sel & "ESTpIntervFx1Fim =$[" & mESTpIntervFx1Fim & "],"
            Sel = Sel & "ESTpIntervFx2Ini =$[" & mESTpIntervFx2Ini & "],"
            Sel = Sel & "ESTpIntervFx2Fim =$[" & mESTpIntervFx2Fim & "],"
            Sel = Sel & "ESTpIntervFx3Ini =$[" & mESTpIntervFx3Ini & "],"
            Sel = Sel & "ESTpIntervFx3Fim =$[" & mESTpIntervFx3Fim & "],"
            Sel = Sel & "ESTpIntervFx4Ini =$[" & mESTpIntervFx4Ini & "],"
            Sel = Sel & "ESTpIntervFx4Fim =$[" & mESTpIntervFx4Fim & "],"
            Sel = Sel & "ESTpIntervFx5Ini =$[" & mESTpIntervFx5Ini & "],"
            Sel = Sel & "ESTpIntervFx5Fim =$[" & mESTpIntervFx5Fim & "],"
            Sel = Sel & "ESTpIntervFx6Ini =$[" & mESTpIntervFx6Ini & "],"
            Sel = Sel & "ESTpIntervFx6Fim =$[" & mESTpIntervFx6Fim & "],"
            Sel = Sel & "ESTpIntervFx7Ini =$[" & mESTpIntervFx7Ini & "],"
            Sel = Sel & "ESTpIntervFx7Fim =$[" & mESTpIntervFx7Fim & "],"
            Sel = Sel & "ESTpIntervFx8Ini =$[" & mESTpIntervFx8Ini & "],"
            Sel = Sel & "ESTpIntervFx8Fim =$[" & mESTpIntervFx8Fim & "],"

            Sel = Sel & "ESdurInterv1 = %" & CStr(mESdurInterv1) & ","
            Sel = Sel & "ESdurInterv2 = %" & CStr(mESdurInterv2) & ","
            Sel = Sel & "ESdurInterv3 = %" & CStr(mESdurInterv3) & ","
            Sel = Sel & "ESdurInterv4 = %" & CStr(mESdurInterv4) & ","
            Sel = Sel & "ESdurInterv5 = %" & CStr(mESdurInterv5) & ","
            Sel = Sel & "ESdurInterv6 = %" & CStr(mESdurInterv6) & ","
            Sel = Sel & "ESdurInterv7 = %" & CStr(mESdurInterv7) & ","
            Sel = Sel & "ESdurInterv8 = %" & CStr(mESdurInterv8) & ","
            Sel = Sel & "ESTipoIntervalo0 = %" & CStr(mESTipoIntervalo0) & ","
            Sel = Sel & "ESTipoIntervalo1 = %" & CStr(mESTipoIntervalo1) & ","
            Sel = Sel & "ESTipoIntervalo2 = %" & CStr(mESTipoIntervalo2) & ","
            Sel = Sel & "ESTipoIntervalo3 = %" & CStr(mESTipoIntervalo3) & ","
            Sel = Sel & "ESTipoIntervalo4 = %" & CStr(mESTipoIntervalo4) & ","
            Sel = Sel & "ESTipoIntervalo5 = %" & CStr(mESTipoIntervalo5) & ","
            Sel = Sel & "ESTipoIntervalo6 = %" & CStr(mESTipoIntervalo6) & ","
            Sel = Sel & "ESTipoIntervalo7 = %" & CStr(mESTipoIntervalo7) & ","
            Sel = Sel & "ESTipoIntervalo8 = %" & CStr(mESTipoIntervalo8) & ","
            Sel = Sel & "ESdurjornada = %" & CStr(mESdurJornada)

            ' The row is matched by the full key, which should be the key BuscaChave found for the
            ' update path to be reached.
            Sel = Sel & " WHERE "
			Sel = Sel & " CodEmpresa =$[" & mCodEmpresa & "]"
			Sel = Sel & " AND CodHorario =$[" & mCodHorario & "]"
			Sel = Sel & " AND DiaSemana = %" & CStr(mDiaSemana)

            With CR77Lib.oSQL
                If .CR_Traduz(Sel) Then
                    mCnx.Execute(.CR_SQLGerado, , -1)
                Else
                    Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva")
                    mRetorno = 2
                    Exit Sub
                End If
            End With
        End If
		
		' Retorno 0 is only reached after the INSERT or UPDATE statements have executed.
		mRetorno = 0
L2: 
		Exit Sub
L3: 
		
		' When the error display returns 4, the statement that failed runs again. In the
		' five-day mode the days already written are not inserted again. Any
		' other answer ends with Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva") = 4 Then Resume
		
		mRetorno = 2
		Resume L2
	End Sub
	
	
	
	''' <summary>
	''' Copies the row under mDset into the current fields, turning nulls into "" or 0, and sets
	''' Retorno to 0. Every loader calls it for the first row, and LeProximo calls it for the
	''' following ones. It also appends the row's day code to mCodJorESocial.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo L0
		
		' A missing or exhausted cursor reports 1 and leaves the fields unchanged.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
        
		' Key columns are loaded as well, so after MontaSetGeral the current CodHorario follows
		' each row.
		If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If IsDBNull(mDset.Fields("CodHorario").Value) Then
            mCodHorario = ""
        Else
            mCodHorario = mDset.Fields("CodHorario").Value
        End If

        If IsDBNull(mDset.Fields("DiaSemana").Value) Then
            mDiaSemana = 0
        Else
            mDiaSemana = mDset.Fields("DiaSemana").Value
        End If

        If IsDBNull(mDset.Fields("HoraInicioTurno1").Value) Then
            mHoraInicioTurno1 = ""
        Else
            mHoraInicioTurno1 = mDset.Fields("HoraInicioTurno1").Value
        End If

        If IsDBNull(mDset.Fields("HoraFimTurno1").Value) Then
            mHoraFimTurno1 = ""
        Else
            mHoraFimTurno1 = mDset.Fields("HoraFimTurno1").Value
        End If

        If IsDBNull(mDset.Fields("HoraInicioTurno2").Value) Then
            mHoraInicioTurno2 = ""
        Else
            mHoraInicioTurno2 = mDset.Fields("HoraInicioTurno2").Value
        End If

        If IsDBNull(mDset.Fields("HoraFimTurno2").Value) Then
            mHoraFimTurno2 = ""
        Else
            mHoraFimTurno2 = mDset.Fields("HoraFimTurno2").Value
        End If

        If IsDBNull(mDset.Fields("Descanso").Value) Then
            mDescanso = 0
        Else
            mDescanso = mDset.Fields("Descanso").Value
        End If

        If IsDBNull(mDset.Fields("HorasDia").Value) Then
            mHorasDia = 0
        Else
            ' The formatting helper from CR77Lib normalises the stored number before it is kept as
            ' a Double.
            mHorasDia = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("HorasDia").Value)
        End If


        If IsDBNull(mDset.Fields("ESTpIntervVariavel").Value) Then
            mESTpIntervVariavel = 0
        Else
            mESTpIntervVariavel = mDset.Fields("ESTpIntervVariavel").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx1Ini").Value) Then
            mESTpIntervFx1Ini = ""
        Else
            mESTpIntervFx1Ini = mDset.Fields("ESTpIntervFx1Ini").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx1Fim").Value) Then
            mESTpIntervFx1Fim = ""
        Else
            mESTpIntervFx1Fim = mDset.Fields("ESTpIntervFx1Fim").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx2Ini").Value) Then
            mESTpIntervFx2Ini = ""
        Else
            mESTpIntervFx2Ini = mDset.Fields("ESTpIntervFx2Ini").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx2Fim").Value) Then
            mESTpIntervFx2Fim = ""
        Else
            mESTpIntervFx2Fim = mDset.Fields("ESTpIntervFx2Fim").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx3Ini").Value) Then
            mESTpIntervFx3Ini = ""
        Else
            mESTpIntervFx3Ini = mDset.Fields("ESTpIntervFx3Ini").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx3Fim").Value) Then
            mESTpIntervFx3Fim = ""
        Else
            mESTpIntervFx3Fim = mDset.Fields("ESTpIntervFx3Fim").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx4Ini").Value) Then
            mESTpIntervFx4Ini = ""
        Else
            mESTpIntervFx4Ini = mDset.Fields("ESTpIntervFx4Ini").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx4Fim").Value) Then
            mESTpIntervFx4Fim = ""
        Else
            mESTpIntervFx4Fim = mDset.Fields("ESTpIntervFx4Fim").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx5Ini").Value) Then
            mESTpIntervFx5Ini = ""
        Else
            mESTpIntervFx5Ini = mDset.Fields("ESTpIntervFx5Ini").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx5Fim").Value) Then
            mESTpIntervFx5Fim = ""
        Else
            mESTpIntervFx5Fim = mDset.Fields("ESTpIntervFx5Fim").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx6Ini").Value) Then
            mESTpIntervFx6Ini = ""
        Else
            mESTpIntervFx6Ini = mDset.Fields("ESTpIntervFx6Ini").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx6Fim").Value) Then
            mESTpIntervFx6Fim = ""
        Else
            mESTpIntervFx6Fim = mDset.Fields("ESTpIntervFx6Fim").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx7Ini").Value) Then
            mESTpIntervFx7Ini = ""
        Else
            mESTpIntervFx7Ini = mDset.Fields("ESTpIntervFx7Ini").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx7Fim").Value) Then
            mESTpIntervFx7Fim = ""
        Else
            mESTpIntervFx7Fim = mDset.Fields("ESTpIntervFx7Fim").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx8Ini").Value) Then
            mESTpIntervFx8Ini = ""
        Else
            mESTpIntervFx8Ini = mDset.Fields("ESTpIntervFx8Ini").Value
        End If

        If IsDBNull(mDset.Fields("ESTpIntervFx8Fim").Value) Then
            mESTpIntervFx8Fim = ""
        Else
            mESTpIntervFx8Fim = mDset.Fields("ESTpIntervFx8Fim").Value
        End If

        If IsDBNull(mDset.Fields("ESdurInterv1").Value) Then
            mESdurInterv1 = 0
        Else
            mESdurInterv1 = mDset.Fields("ESdurInterv1").Value
        End If

        If IsDBNull(mDset.Fields("ESdurInterv2").Value) Then
            mESdurInterv2 = 0
        Else
            mESdurInterv2 = mDset.Fields("ESdurInterv2").Value
        End If

        If IsDBNull(mDset.Fields("ESdurInterv3").Value) Then
            mESdurInterv3 = 0
        Else
            mESdurInterv3 = mDset.Fields("ESdurInterv3").Value
        End If

        If IsDBNull(mDset.Fields("ESdurInterv4").Value) Then
            mESdurInterv4 = 0
        Else
            mESdurInterv4 = mDset.Fields("ESdurInterv4").Value
        End If

        If IsDBNull(mDset.Fields("ESdurInterv5").Value) Then
            mESdurInterv5 = 0
        Else
            mESdurInterv5 = mDset.Fields("ESdurInterv5").Value
        End If

        If IsDBNull(mDset.Fields("ESdurInterv6").Value) Then
            mESdurInterv6 = 0
        Else
            mESdurInterv6 = mDset.Fields("ESdurInterv6").Value
        End If

        If IsDBNull(mDset.Fields("ESdurInterv7").Value) Then
            mESdurInterv7 = 0
        Else
            mESdurInterv7 = mDset.Fields("ESdurInterv7").Value
        End If

        If IsDBNull(mDset.Fields("ESdurInterv8").Value) Then
            mESdurInterv8 = 0
        Else
            mESdurInterv8 = mDset.Fields("ESdurInterv8").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoIntervalo0").Value) Then
            mESTipoIntervalo0 = 0
        Else
            mESTipoIntervalo0 = mDset.Fields("ESTipoIntervalo0").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoIntervalo1").Value) Then
            mESTipoIntervalo1 = 0
        Else
            mESTipoIntervalo1 = mDset.Fields("ESTipoIntervalo1").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoIntervalo2").Value) Then
            mESTipoIntervalo2 = 0
        Else
            mESTipoIntervalo2 = mDset.Fields("ESTipoIntervalo2").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoIntervalo3").Value) Then
            mESTipoIntervalo3 = 0
        Else
            mESTipoIntervalo3 = mDset.Fields("ESTipoIntervalo3").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoIntervalo4").Value) Then
            mESTipoIntervalo4 = 0
        Else
            mESTipoIntervalo4 = mDset.Fields("ESTipoIntervalo4").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoIntervalo4").Value) Then
            mESTipoIntervalo4 = 0
        Else
            mESTipoIntervalo4 = mDset.Fields("ESTipoIntervalo4").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoIntervalo5").Value) Then
            mESTipoIntervalo5 = 0
        Else
            mESTipoIntervalo5 = mDset.Fields("ESTipoIntervalo5").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoIntervalo5").Value) Then
            mESTipoIntervalo5 = 0
        Else
            mESTipoIntervalo5 = mDset.Fields("ESTipoIntervalo5").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoIntervalo6").Value) Then
            mESTipoIntervalo6 = 0
        Else
            mESTipoIntervalo6 = mDset.Fields("ESTipoIntervalo6").Value
        End If

        If IsDBNull(mDset.Fields("ESTipoIntervalo7").Value) Then
            mESTipoIntervalo7 = 0
        Else
            mESTipoIntervalo7 = mDset.Fields("ESTipoIntervalo7").Value
        End If


        If IsDBNull(mDset.Fields("ESTipoIntervalo8").Value) Then
            mESTipoIntervalo8 = 0
        Else
            mESTipoIntervalo8 = mDset.Fields("ESTipoIntervalo8").Value
        End If

        If IsDBNull(mDset.Fields("ESdurJornada").Value) Then
            mESdurJornada = 0
        Else
            mESdurJornada = mDset.Fields("ESdurJornada").Value
        End If

        ' A null day value adds nothing. Otherwise the day is converted as in
        ' BuscaJornadaseSocial, so reading days 2, 3 and 4 in a row leaves "123" on top of
        ' whatever the string already held.
        If IsDBNull(mDset.Fields("DiaSemana").Value) Then
            mCodJorESocial = mCodJorESocial & ""
        Else
            mCodJorESocial = mCodJorESocial & fDiaESocial(CShort(0 & mDset.Fields("DiaSemana").Value))
        End If

        mRetorno = 0
		Exit Sub
' Conversion or field-lookup errors end with Retorno 2. The fields assigned before the failing
' column keep their new values.
L0: 
        Dim vbMsg As Short
        vbMsg = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes the one row matching the current company, schedule and day. After a five-day Salva,
	''' DiaSemana is 7 until it is set again.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo L0
		Dim Dele As String
		
		Dele = "DELETE FROM RGL_HORARIO_DIA"
		Dele = Dele & " WHERE "
		Dele = Dele & " CodEmpresa =$[" & mCodEmpresa & "]"
		Dele = Dele & " AND CodHorario =$[" & mCodHorario & "]"
		Dele = Dele & " AND DiaSemana = %" & CStr(mDiaSemana)
		
		' A translation failure reports error 1019 and returns 2 without executing anything.
		With CR77Lib.oSQL
			If .CR_Traduz(Dele) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui")
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
L0: 
        Dim vbMsg As Short
        vbMsg = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui")
		mRetorno = 2
	End Sub
	
	
	''' <summary>
	''' Moves the shared cursor opened by a MontaSet variant to the next row and loads it. At the
	''' end, Retorno becomes 1 and the fields keep the last row.
	''' </summary>
	Public Sub LeProximo()
		' With Resume Next, an error in MoveNext does not stop the method, and the EOF test that
		' follows decides what is reported.
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
		Else
			mDset.MoveNext()
			If mDset.EOF Then
				mRetorno = 1
			Else
				Call sMoveDados()
			End If
		End If
	End Sub
	' cria os metodos de inicializacao e terminacao da classe
	Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes and drops the recordset. The connection passed in BDConexao is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        ' Errors are ignored here so that disposal always completes, even when the recordset was
        ' never opened.
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
    End Sub

    ''' <summary>
    ''' The constructor does no work beyond the empty initialize routine. mTipoBanco starts at -1
    ''' and the connection at Nothing, so BDConexao and BDClasse must be assigned before any query.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Finalization is suppressed because the only cleanup, closing the recordset, has already run
    ''' through Dispose(True).
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted; both paths run the same terminate routine.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
