' Keeps one row of SAU_EXM_COMPL_QI, keyed by company code and medical exam code, in private
' fields exposed as properties, and moves it to and from an ADODB connection given through BD.
' MontaSet queries the rows for the current key, and sMoveDados copies the current row into the
' fields; LeProximo advances through the same recordset. Saving needs BuscaChave first, which
' records whether the key exists, so that Salva can choose INSERT or UPDATE. Results come back
' through Retorno: 0 success, 1 no row, 2 error, and 15 or 45 for mode conflicts in Salva.
' GetDescRA and GetDescTuss read descriptions through CR77LibLogin.HSIS.BDConexao, not through BD.
Option Strict Off
Option Explicit On

Imports ADODB
Imports CR77Lib
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class oSauExmQuadroI
	
	Implements System.IDisposable

	'local variable(s) to hold property value(s)
	Dim mvarChaveExiste As Boolean = False
	
	''' <summary>
	''' Becomes True only when BuscaChave finishes without error, and only a failing BuscaChave sets
	''' it back to False. Changing CodEmpresa or CodExameMedico later does not clear it, so Salva
	''' keeps using the earlier existence result.
	''' </summary>
	Dim mvarBuscaChave As Boolean = False
	''' <summary>
	''' Connection assigned through BD, used by MontaSet, BuscaChave, Salva and Exclui; this class
	''' never closes it.
	''' </summary>
	Dim mvarCn As Connection = Nothing
	''' <summary>
	''' Recordset opened by MontaSet and walked by LeProximo; it is closed before each new query and
	''' on disposal.
	''' </summary>
	Dim mvarDset As Recordset = Nothing
	''' <summary>
	''' Outcome of the last operation: 0 success, 1 no row or end of data, 2 error or missing setup,
	''' 15 insert on an existing key, 45 update on a missing key.
	''' </summary>
	Dim mvarRetorno As Short
	Dim mvarTotalSet As Boolean
	Dim mvarOrdemSet As Short
	''' <summary>
	''' -1 means not yet assigned; MontaSet and BuscaChave show a message and stop until TipoBanco
	''' is set to another value.
	''' </summary>
	Dim mvarTipoBanco As Short = -1

    Private msq1CodEmpresa As String = ""
    Private msq1CodExameMedico As String = ""
	Private msq1AgenteQuimico As String = ""
	''' <summary>
	''' Numeric column, written into the SQL without quotes; a Null column is read back as 0.
	''' </summary>
	Private msq1MatBiologico As Short
	Private msq1Analise As String = ""
	Private msq1VR As String = ""
	Private msq1IBMP As String = ""
	Private msq1MetAnalitico As String = ""
	Private msq1Amostragem As String = ""
	Private msq1Interpretacao As String = ""
	Private msq1Vigencia As String = ""
	Private msq1Observacao As String = ""
	Private msq1CodMonitBiologica As String = ""
	Private msq1CodProcedimento As String = ""
	Private msq1TipoMonitBiologica As Short
	
	
	Public Property CodMonitBiologica() As String
		Get
			CodMonitBiologica = msq1CodMonitBiologica
		End Get
		Set(ByVal Value As String)
			msq1CodMonitBiologica = Value
		End Set
	End Property
	
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = msq1CodEmpresa
		End Get
		Set(ByVal Value As String)
			msq1CodEmpresa = Value
		End Set
	End Property
	
	
	Public Property CodExameMedico() As String
		Get
			CodExameMedico = msq1CodExameMedico
		End Get
		Set(ByVal Value As String)
			msq1CodExameMedico = Value
		End Set
	End Property
	
	
	Public Property AgenteQuimico() As String
		Get
			AgenteQuimico = msq1AgenteQuimico
		End Get
		Set(ByVal Value As String)
			msq1AgenteQuimico = Value
		End Set
	End Property
	
	
	Public Property TipoMonitBiologica() As Short
		Get
			TipoMonitBiologica = msq1TipoMonitBiologica
		End Get
		Set(ByVal Value As Short)
			msq1TipoMonitBiologica = Value
		End Set
	End Property
	
	
	Public Property CodProcedimento() As String
		Get
			CodProcedimento = msq1CodProcedimento
		End Get
		Set(ByVal Value As String)
			msq1CodProcedimento = Value
		End Set
	End Property
	
    ''' <summary>
    ''' Looks up DescRolAns in SAU_TUSS for a numeric code and returns "" when there is no match,
    ''' when the input is not numeric, or when any error occurs. The recordset is closed on every
    ''' path through L0.
    ''' </summary>
    Public Function GetDescRA(ByRef pCodAssunto As Object) As String

        Dim SQL As String = ""
        Dim rs As Recordset

        On Error GoTo L1

        GetDescRA = ""

        ' The code is concatenated without quotes, so only numeric input may reach the SQL; for
        ' example, "12a" returns "" without running a query.
        If Not IsNumeric(pCodAssunto) Then
            Exit Function
        End If

        SQL = "SELECT * FROM SAU_TUSS"
        SQL = SQL & " WHERE Codigo=" & pCodAssunto

        rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL)

        If Not rs.EOF Then

            GetDescRA = rs.Fields("DescRolAns").Value

        End If

' Reached both after success and through Resume from L1; rs is still Nothing if Execute failed,
' which is why it is tested before Close.
L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function
L1:

        GetDescRA = ""
        Resume L0
    End Function
    ''' <summary>
    ''' Returns cadDenominacao from PROCDIAG for a text code, or "" when there is no match or an
    ''' error occurs. The code is quoted, and each single quote is doubled, so O'B becomes 'O''B'.
    ''' </summary>
    Public Function GetDescTuss(ByRef pCodAssunto As Object) As String

        Dim SQL As String = ""
        Dim rs As Recordset

        On Error GoTo L1

        GetDescTuss = ""

        SQL = "SELECT * FROM PROCDIAG"
        ' Prefixing "" turns a Null or Nothing argument into an empty string before Replace.
        SQL = SQL & " WHERE cadCodDetAssunto=" & "'" & Replace("" & pCodAssunto, "'", "''") & "'"

        rs = CR77LibLogin.HSIS.BDConexao.Execute(SQL)

        If Not rs.EOF Then

            ' Concatenating with "" turns a Null column into "" instead of failing the string
            ' assignment.
            GetDescTuss = "" & rs.Fields("cadDenominacao").Value

        End If

L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function
L1:

        GetDescTuss = ""
        Resume L0
    End Function
	
	
	Public Property MatBiologico() As Short
		Get
			MatBiologico = msq1MatBiologico
		End Get
		Set(ByVal Value As Short)
			msq1MatBiologico = Value
		End Set
	End Property
	
	
	Public Property Analise() As String
		Get
			Analise = msq1Analise
		End Get
		Set(ByVal Value As String)
			msq1Analise = Value
		End Set
	End Property
	
	
	Public Property VR() As String
		Get
			VR = msq1VR
		End Get
		Set(ByVal Value As String)
			msq1VR = Value
		End Set
	End Property
	
	
	Public Property IBMP() As String
		Get
			IBMP = msq1IBMP
		End Get
		Set(ByVal Value As String)
			msq1IBMP = Value
		End Set
	End Property
	
	
	Public Property MetAnalitico() As String
		Get
			MetAnalitico = msq1MetAnalitico
		End Get
		Set(ByVal Value As String)
			msq1MetAnalitico = Value
		End Set
	End Property
	
	
	Public Property Amostragem() As String
		Get
			Amostragem = msq1Amostragem
		End Get
		Set(ByVal Value As String)
			msq1Amostragem = Value
		End Set
	End Property
	
	
	Public Property Interpretacao() As String
		Get
			Interpretacao = msq1Interpretacao
		End Get
		Set(ByVal Value As String)
			msq1Interpretacao = Value
		End Set
	End Property
	
	
	Public Property Vigencia() As String
		Get
			Vigencia = msq1Vigencia
		End Get
		Set(ByVal Value As String)
			msq1Vigencia = Value
		End Set
	End Property
	
	
	Public Property Observacao() As String
		Get
			Observacao = msq1Observacao
		End Get
		Set(ByVal Value As String)
			msq1Observacao = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Assigning a connection also sets mvarTotalSet to True.
	''' </summary>
	Public Property BD() As Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As Connection)
			mvarCn = Value
			mvarTotalSet = True
		End Set
	End Property
	
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mvarTotalSet = Value
		End Set
	End Property
	
	
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property
	
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mvarOrdemSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Loads the rows matching CodEmpresa and CodExameMedico and copies the first one into the
	''' properties. The two setup checks run before On Error is active, so they report by message
	''' box and Retorno 2 instead of through oErr.
	''' </summary>
	Public Sub MontaSet()

        Dim SQL As String

        SQL = ""

        If mvarCn Is Nothing Then

            MsgBox6("oSauExmQuadroI:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")

            mvarRetorno = 2

            Exit Sub

        End If


        If mvarTipoBanco = -1 Then

            MsgBox6("oSauExmQuadroI:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")

            mvarRetorno = 2

            Exit Sub

        End If

        On Error GoTo L0

        ' Closing the previous recordset lets MontaSet be called again for another key without
        ' leaving the old cursor open.
        If Not mvarDset Is Nothing Then

            mvarDset.Close()
            mvarDset = Nothing

        End If


        SQL = "SELECT * FROM SAU_EXM_COMPL_QI"

        SQL = SQL & " WHERE "
        SQL = SQL & " sq1CodEmpresa ='" & Replace(msq1CodEmpresa, "'", "''") & "'"
        SQL = SQL & " AND sq1CodExameMedico ='" & Replace(msq1CodExameMedico, "'", "''") & "'"
        mvarDset = mvarCn.Execute(SQL)

        ' When there is no row, the fields keep their earlier values, and mvarDset stays open at
        ' EOF, so a later LeProximo also returns 1.
        If mvarDset.EOF Then

            mvarRetorno = 1

            Exit Sub

        End If


        ' sMoveDados sets Retorno to 0, or to 2 if a column cannot be read.
        sMoveDados()


        Exit Sub

L0:


        'Erro de consistencia...
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2

    End Sub
	
	''' <summary>
	''' Returns True when a row exists for the current key and records that result for Salva. If
	''' TipoBanco is unset, it returns False without setting mvarBuscaChave. A missing connection is
	''' not checked here; the failing Execute goes to L1 instead.
	''' </summary>
	Public Function BuscaChave() As Boolean
        Dim SQL As String
        Dim rs As Recordset

        SQL = ""

        If mvarTipoBanco = -1 Then

            MsgBox6("oSauExmQuadroI:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")

            Exit Function

        End If

        On Error GoTo L1


        SQL = "SELECT * FROM SAU_EXM_COMPL_QI"

        SQL = SQL & " WHERE "

        SQL = SQL & " sq1CodEmpresa ='" & Replace(msq1CodEmpresa, "'", "''") & "'"
        SQL = SQL & " AND sq1CodExameMedico ='" & Replace(msq1CodExameMedico, "'", "''") & "'"

        rs = mvarCn.Execute(SQL)

        If rs.EOF Then

            mvarChaveExiste = False

            BuscaChave = False

        Else

            mvarChaveExiste = True

            BuscaChave = True

        End If


        ' Only the success path sets the flag; L1 sets it to False.
        mvarBuscaChave = True

' Shared cleanup for both success and error, reached from L1 through Resume.
L0:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Function

L1:

        'Erro de consistencia...


        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")

        mvarBuscaChave = False

        BuscaChave = False

        Resume L0


    End Function
	
	''' <summary>
	''' pModo 1 means insert, and any other value means update, checked against the last BuscaChave
	''' result. Missing key with mode 1 inserts, and with mode 2 gives Retorno 45. Existing key with
	''' mode 1 gives 15 without touching the table, and with mode 2 updates.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)

        Dim SQL As String
        Dim iInsere As Short

        SQL = ""

        If mvarBuscaChave = False Then

            MsgBox6("oSauExmQuadroI:Método BuscaChave não executado!", MsgBoxStyle.Critical, "Método: Salva")
            mvarRetorno = 2

            Exit Sub

        End If

        On Error GoTo L2

        If mvarChaveExiste = False Then

            If pModo = 1 Then

                iInsere = 1
                ' Jumps past the Else branch, with iInsere already chosen.
                GoTo L0

            End If

            mvarRetorno = 45

            Exit Sub

        Else

            If pModo = 1 Then

                mvarRetorno = 15

                Exit Sub

            Else

                iInsere = 0

            End If

        End If

L0:

        If iInsere = 1 Then

            SQL = "INSERT INTO SAU_EXM_COMPL_QI("
            SQL = SQL & "sq1CodEmpresa,"
            SQL = SQL & "sq1CodExameMedico,"
            SQL = SQL & "sq1AgenteQuimico,"
            SQL = SQL & "sq1MatBiologico,"
            SQL = SQL & "sq1Analise,"
            SQL = SQL & "sq1VR,"
            SQL = SQL & "sq1IBMP,"
            SQL = SQL & "sq1MetAnalitico,"
            SQL = SQL & "sq1Amostragem,"
            SQL = SQL & "sq1Interpretacao,"
            SQL = SQL & "sq1Vigencia,"
            SQL = SQL & "sq1Observacao, sq1CodMonitBiologica, sq1CodProcedimento, sq1TipoMonitBiologica)"

            SQL = SQL & " VALUES ("
            SQL = SQL & "'" & Replace(msq1CodEmpresa, "'", "''") & "',"
            SQL = SQL & "'" & Replace(msq1CodExameMedico, "'", "''") & "',"
            ' Descriptive text goes through oLib.CR_fCheckTexto, while the key and code columns
            ' only have their single quotes doubled.
            SQL = SQL & "'" & oLib.CR_fCheckTexto(CStr(msq1AgenteQuimico)) & "',"
            ' The Short is concatenated directly as digits, for example 3 gives "3,", with no
            ' quotes.
            SQL = SQL & msq1MatBiologico & ","
            SQL = SQL & "'" & oLib.CR_fCheckTexto(CStr(msq1Analise)) & "',"
            SQL = SQL & "'" & oLib.CR_fCheckTexto(CStr(msq1VR)) & "',"
            SQL = SQL & "'" & oLib.CR_fCheckTexto(CStr(msq1IBMP)) & "',"
            SQL = SQL & "'" & oLib.CR_fCheckTexto(CStr(msq1MetAnalitico)) & "',"
            SQL = SQL & "'" & oLib.CR_fCheckTexto(CStr(msq1Amostragem)) & "',"
            SQL = SQL & "'" & oLib.CR_fCheckTexto(CStr(msq1Interpretacao)) & "',"
            SQL = SQL & "'" & oLib.CR_fCheckTexto(CStr(msq1Vigencia)) & "',"
            SQL = SQL & "'" & oLib.CR_fCheckTexto(CStr(msq1Observacao)) & "',"
            SQL = SQL & "'" & Replace(msq1CodMonitBiologica, "'", "''") & "',"
            SQL = SQL & "'" & Replace(msq1CodProcedimento, "'", "''") & "',"
            SQL = SQL & msq1TipoMonitBiologica & ")"

        Else

            ' The update never changes the key columns; they appear only in the WHERE clause.
            SQL = "UPDATE SAU_EXM_COMPL_QI SET "

            SQL = SQL & "sq1AgenteQuimico ='" & oLib.CR_fCheckTexto(CStr(msq1AgenteQuimico)) & "',"
            SQL = SQL & "sq1MatBiologico = " & msq1MatBiologico & ","
            SQL = SQL & "sq1Analise ='" & oLib.CR_fCheckTexto(CStr(msq1Analise)) & "',"
            SQL = SQL & "sq1VR ='" & oLib.CR_fCheckTexto(CStr(msq1VR)) & "',"
            SQL = SQL & "sq1IBMP ='" & oLib.CR_fCheckTexto(CStr(msq1IBMP)) & "',"
            SQL = SQL & "sq1MetAnalitico ='" & oLib.CR_fCheckTexto(CStr(msq1MetAnalitico)) & "',"
            SQL = SQL & "sq1Amostragem ='" & oLib.CR_fCheckTexto(CStr(msq1Amostragem)) & "',"
            SQL = SQL & "sq1Interpretacao ='" & oLib.CR_fCheckTexto(CStr(msq1Interpretacao)) & "',"
            SQL = SQL & "sq1Vigencia ='" & oLib.CR_fCheckTexto(CStr(msq1Vigencia)) & "',"
            SQL = SQL & "sq1Observacao ='" & oLib.CR_fCheckTexto(CStr(msq1Observacao)) & "',"
            SQL = SQL & "sq1CodMonitBiologica ='" & Replace(msq1CodMonitBiologica, "'", "''") & "',"
            SQL = SQL & "sq1CodProcedimento ='" & Replace(msq1CodProcedimento, "'", "''") & "',"
            SQL = SQL & "sq1TipoMonitBiologica =" & msq1TipoMonitBiologica

            SQL = SQL & " WHERE "
            SQL = SQL & " sq1CodEmpresa ='" & Replace(msq1CodEmpresa, "'", "''") & "'"
            SQL = SQL & " AND sq1CodExameMedico ='" & Replace(msq1CodExameMedico, "'", "''") & "'"

        End If

        mvarCn.Execute(SQL)

        ' mvarChaveExiste is not updated here, so after a successful insert a second Salva(1)
        ' still takes the insert path unless BuscaChave runs again.
        mvarRetorno = 0

L1:
        Exit Sub

L2:

        'Erro de consistencia...
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mvarRetorno = 2

        ' Resume L1 leaves the routine with Retorno 2 set above.
        Resume L1


    End Sub
	''' <summary>
	''' Copies every column of the recordset's current row into the matching field, with Null
	''' becoming "" for text and 0 for numbers. It sets Retorno to 0 on success, 1 with no recordset
	''' or at EOF, and 2 on a read error.
	''' </summary>
	Private Sub sMoveDados()

        On Error GoTo L0

        'Move Dados para o dataset

        If mvarDset Is Nothing Then

            mvarRetorno = 1

            Exit Sub

        End If

        If mvarDset.EOF Then

            mvarRetorno = 1

            Exit Sub

        End If
        ' Each column is tested for Null first, because assigning Null to a String or Short field
        ' would raise an error.
        If IsNull6(mvarDset.Fields("sq1CodEmpresa").Value) Then
            msq1CodEmpresa = ""
        Else
            msq1CodEmpresa = mvarDset.Fields("sq1CodEmpresa").Value
        End If
        If IsNull6(mvarDset.Fields("sq1CodExameMedico").Value) Then
            msq1CodExameMedico = ""
        Else
            msq1CodExameMedico = mvarDset.Fields("sq1CodExameMedico").Value
        End If
        If IsNull6(mvarDset.Fields("sq1AgenteQuimico").Value) Then
            msq1AgenteQuimico = ""
        Else
            msq1AgenteQuimico = mvarDset.Fields("sq1AgenteQuimico").Value
        End If
        If IsNull6(mvarDset.Fields("sq1MatBiologico").Value) Then
            msq1MatBiologico = 0
        Else
            msq1MatBiologico = mvarDset.Fields("sq1MatBiologico").Value
        End If
        If IsNull6(mvarDset.Fields("sq1Analise").Value) Then
            msq1Analise = ""
        Else
            msq1Analise = mvarDset.Fields("sq1Analise").Value
        End If
        If IsNull6(mvarDset.Fields("sq1VR").Value) Then
            msq1VR = ""
        Else
            msq1VR = mvarDset.Fields("sq1VR").Value
        End If
        If IsNull6(mvarDset.Fields("sq1IBMP").Value) Then
            msq1IBMP = ""
        Else
            msq1IBMP = mvarDset.Fields("sq1IBMP").Value
        End If
        If IsNull6(mvarDset.Fields("sq1MetAnalitico").Value) Then
            msq1MetAnalitico = ""
        Else
            msq1MetAnalitico = mvarDset.Fields("sq1MetAnalitico").Value
        End If
        If IsNull6(mvarDset.Fields("sq1Amostragem").Value) Then
            msq1Amostragem = ""
        Else
            msq1Amostragem = mvarDset.Fields("sq1Amostragem").Value
        End If
        If IsNull6(mvarDset.Fields("sq1Interpretacao").Value) Then
            msq1Interpretacao = ""
        Else
            msq1Interpretacao = mvarDset.Fields("sq1Interpretacao").Value
        End If
        If IsNull6(mvarDset.Fields("sq1Vigencia").Value) Then
            msq1Vigencia = ""
        Else
            msq1Vigencia = mvarDset.Fields("sq1Vigencia").Value
        End If
        If IsNull6(mvarDset.Fields("sq1Observacao").Value) Then
            msq1Observacao = ""
        Else
            msq1Observacao = mvarDset.Fields("sq1Observacao").Value
        End If
        If IsNull6(mvarDset.Fields("sq1CodMonitBiologica").Value) Then
            msq1CodMonitBiologica = ""
        Else
            msq1CodMonitBiologica = mvarDset.Fields("sq1CodMonitBiologica").Value
        End If
        If IsNull6(mvarDset.Fields("sq1CodProcedimento").Value) Then
            msq1CodProcedimento = ""
        Else
            msq1CodProcedimento = mvarDset.Fields("sq1CodProcedimento").Value
        End If
        If IsNull6(mvarDset.Fields("sq1TipoMonitBiologica").Value) Then
            msq1TipoMonitBiologica = 0
        Else
            msq1TipoMonitBiologica = mvarDset.Fields("sq1TipoMonitBiologica").Value
        End If

        'Resumindo
        mvarRetorno = 0

        Exit Sub

L0:

        'Erro de consistencia...

        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")

        mvarRetorno = 2

    End Sub
	
	''' <summary>
	''' Deletes every row matching the current key, without checking BuscaChave or the connection
	''' first. Retorno is 0 even if no row matched, since the affected count is not checked.
	''' </summary>
	Public Sub Exclui()

        Dim SQL As String

        SQL = ""

        On Error GoTo L0

        SQL = "DELETE FROM SAU_EXM_COMPL_QI"

        SQL = SQL & " WHERE "
        SQL = SQL & " sq1CodEmpresa ='" & Replace(msq1CodEmpresa, "'", "''") & "'"
        SQL = SQL & " AND sq1CodExameMedico ='" & Replace(msq1CodExameMedico, "'", "''") & "'"
        mvarCn.Execute(SQL)

        mvarRetorno = 0

        Exit Sub

L0:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")

        mvarRetorno = 2

    End Sub
	
	''' <summary>
	''' Advances the recordset from MontaSet and loads the next row. Under On Error Resume Next,
	''' calling MoveNext on a recordset already at EOF raises an ignored error; the EOF test then
	''' still sets Retorno to 1.
	''' </summary>
	Public Sub LeProximo()

        On Error Resume Next

        If mvarDset Is Nothing Then

            mvarRetorno = 1

            Exit Sub

        End If


        mvarDset.MoveNext()

        If mvarDset.EOF Then

            mvarRetorno = 1

            Exit Sub

        Else

            ' sMoveDados sets Retorno to 0 for the newly loaded row.
            Call sMoveDados()

        End If


    End Sub
	
	Private Sub Class_Initialize_VB6()

	End Sub
	
	''' <summary>
	''' Closes the held recordset and ignores any error, for example if it is already closed; the
	''' connection from BD is left open.
	''' </summary>
	Private Sub Class_Terminate_VB6()

        On Error Resume Next

        If Not mvarDset Is Nothing Then

            mvarDset.Close()

        End If

        mvarDset = Nothing

    End Sub
	
	Sub New()
		Class_Initialize_VB6()
	End Sub


    ''' <summary>
    ''' Runs the cleanup once and suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not checked; the recordset cleanup runs either way.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
