' Reads and writes cost-centre rows in CENTRO_CUSTO and coding-structure segments in
' ESTRUTURA_CENTRO_CUSTO through an ADODB connection supplied by the caller via BD. A caller sets
' BD and the key properties, then calls MontaSet to open a recordset and copy its first row into
' the private fields, and LeProximo to step to later rows. Salva, SalvaEstrutura, Exclui and
' ExcluiEstrutura build SQL from those same fields. Most methods report through Retorno, where 0
' means success, 1 means no row and 2 means an error. TipoRateioProj "1" and bUsaMega decide
' whether the optional columns are read and written.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class o76CentroCusto
	Implements System.IDisposable


    Private mvarCn As ADODB.Connection
	Private mvarDset As ADODB.Recordset
	''' <summary>
	''' Status of the last MontaSet, LeProximo, Salva, SalvaEstrutura, Exclui or ExcluiEstrutura
	''' call: 0 success, 1 no row, 2 error; the functions return their own results instead.
	''' </summary>
	Private mvarRetorno As Short
	Private mvarTipoBanco As Short
	''' <summary>
	''' When True, MontaSet loads every row in key order; when False it loads just the row matching
	''' the current key fields.
	''' </summary>
	Private mvarTotalSet As Boolean
	''' <summary>
	''' Only the value "1" adds ccuCodPatrAfetacao and ccuHabilitado to reads, inserts and updates.
	''' </summary>
	Private mvarTipoRateioProj As String = ""
	
	
	Private mccuCodEmpresa As String = ""
	Private mccuCodCentroCusto As String = ""
	Private mccuDenominacao As String = ""
	Private mccuCodPatrAfetacao As String = ""
	''' <summary>
	''' Not exposed by any property and not filled by sMoveDados, but Salva writes it in both the
	''' insert and the update.
	''' </summary>
	Private mccuReserva As String = ""
	Private mccuHabilitado As Short
    ''' <summary>
    ''' Segment key; EstruturaEstaCorreta expects each segment's start position to equal the
    ''' previous start plus its number of positions.
    ''' </summary>
    Private mescCentrCusNroSeql As Short
    Private mescCentrCusPosInic As Short
    Private mescCentrCusQtdePos As Short
    Private mescCentrCusDenominacao As String = ""
    Private mccuCodCentroCustoMega As String = ""
    ''' <summary>
    ''' Evaluated once when the instance is created; it decides whether ccuCodCentroCustoMega is
    ''' read in sMoveDados and written by Salva.
    ''' </summary>
    Private bUsaMega As Boolean = CR77Lib.oModObj.CR_f77ExisteColunaTabela("Centro_Custo", "ccuCodCentroCustoMega")
	
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mccuCodEmpresa
		End Get
		Set(ByVal Value As String)
			
			
			mccuCodEmpresa = Value
			
		End Set
	End Property
	
	Public Property CodCentroCusto() As String
		Get
			CodCentroCusto = mccuCodCentroCusto
		End Get
		Set(ByVal Value As String)
			
			
			mccuCodCentroCusto = Value
			
		End Set
	End Property
	
	Public Property Denominacao() As String
		Get
			Denominacao = mccuDenominacao
		End Get
		Set(ByVal Value As String)
			
			
			mccuDenominacao = Value
			
		End Set
	End Property
	
	Public Property CodPatrAfetacao() As String
		Get
			CodPatrAfetacao = mccuCodPatrAfetacao
		End Get
		Set(ByVal Value As String)
			
			
			mccuCodPatrAfetacao = Value
			
		End Set
	End Property
	
	
	Public Property Habilitado() As Short
		Get
			Habilitado = mccuHabilitado
		End Get
		Set(ByVal Value As Short)
			
			
			mccuHabilitado = Value
			
		End Set
	End Property
	
    Public Property EstCCNroSequencial() As Short
        Get
            EstCCNroSequencial = mescCentrCusNroSeql
        End Get
		Set(ByVal Value As Short)
			mescCentrCusNroSeql = Value
		End Set
	End Property
	
    Public Property EstCCPosInicial() As Short
        Get
            EstCCPosInicial = mescCentrCusPosInic
        End Get
        Set(ByVal Value As Short)
            mescCentrCusPosInic = Value
        End Set
    End Property

    Public Property EstCCQtdePosicoes() As Short
		Get
            EstCCQtdePosicoes = mescCentrCusQtdePos
		End Get
		Set(ByVal Value As Short)
			
            mescCentrCusQtdePos = Value
			
		End Set
	End Property
	
	Public Property EstCCDenominacao() As String
		Get
			EstCCDenominacao = mescCentrCusDenominacao
		End Get
		Set(ByVal Value As String)
			mescCentrCusDenominacao = Value
		End Set
	End Property

    Public Property CodCentroCustoMega() As String
        Get
            CodCentroCustoMega = mccuCodCentroCustoMega
        End Get
        Set(ByVal Value As String)
            mccuCodCentroCustoMega = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before any database method; MontaSet is the only method that checks it for
    ''' Nothing.
    ''' </summary>
    Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
			mvarCn = Value
		End Set
	End Property
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mvarTotalSet = Value
		End Set
	End Property
	
	Public WriteOnly Property TipoRateioProj() As String
		Set(ByVal Value As String)
			mvarTipoRateioProj = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Counts the CENTRO_CUSTO rows for the current company only; the cost-centre code is ignored.
	''' On error a message is shown and the function returns its default of 0.
	''' </summary>
	Public Function CalcNroRegs() As Integer
		'Calcula o número de registros da query
        Dim sSQL As String

        On Error GoTo Trata_Erro

        Dim wrs As ADODB.Recordset

        sSQL = "SELECT count(*) as C "
        sSQL = sSQL & " FROM CENTRO_CUSTO WHERE ccuCodEmpresa = '" & Replace(mccuCodEmpresa, "'", "''") & "'"

        wrs = mvarCn.Execute(sSQL, , 0)

        If wrs.EOF Then
            CalcNroRegs = 0
        Else
            CalcNroRegs = wrs.Fields("c").Value
        End If

LblSaida:
        ' Reached both after a normal run and through Resume from the error handler, so the
        ' recordset is released on both paths.
        If Not wrs Is Nothing Then wrs.Close()
        wrs = Nothing
        Exit Function
Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Calcula Nro. Registos", 0)
		Resume LblSaida
		
	End Function
	
	''' <summary>
	''' pQual picks the table. The main table is filtered by company, and by cost centre too unless
	''' TotalSet is True. The structure table has no company filter.
	''' </summary>
	Public Sub MontaSet(ByVal pQual As crEnumCCustoSelectSet)

        ' Pode montar os dois sets - pQual indica um ou outro
        ' Se pModo for 0 retorna todos os dados
        ' senão retorna o registro indicado

        Dim sSQL As String = ""

        On Error GoTo Trata_Erro

        If mvarCn Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mvarRetorno = 2
            Exit Sub
        End If

        ' Closes the recordset left by an earlier call so that LeProximo walks only the newly
        ' opened set.
        If Not mvarDset Is Nothing AndAlso (mvarDset.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then mvarDset.Close()
        mvarDset = Nothing

        If pQual = crEnumCCustoSelectSet.crCCustoTabelaPrincipal Then

            sSQL = "SELECT * FROM CENTRO_CUSTO "
            sSQL = sSQL & " WHERE ccuCodEmpresa = '" & Replace(mccuCodEmpresa, "'", "''") & "'"

            ' Example: company "01" and centre "A1" with TotalSet False give WHERE ccuCodEmpresa =
            ' '01' AND ccuCodCentroCusto='A1'.
            If Not mvarTotalSet Then
                sSQL = sSQL & " AND ccuCodCentroCusto='" & Replace(mccuCodCentroCusto, "'", "''") & "'"
            Else
                sSQL = sSQL & " ORDER BY ccuCodCentroCusto"
            End If

        Else
            sSQL = "SELECT * FROM ESTRUTURA_CENTRO_CUSTO "
            If Not mvarTotalSet Then
                sSQL = sSQL & " WHERE escCentrCusNroSeql = " & CStr(mescCentrCusNroSeql)
            Else
                sSQL = sSQL & " ORDER BY escCentrCusNroSeql ASC"
            End If

        End If

        mvarDset = mvarCn.Execute(sSQL, , 0)

        ' An empty result sets Retorno to 1 and leaves the fields holding their previous values.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' The move routine sets Retorno to 0 once the first row has been copied.
        If pQual = crEnumCCustoSelectSet.crCCustoTabelaPrincipal Then
            Call sMoveDados()
        Else
            Call sMoveDadosEstrut()
        End If

        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)

        ' There is no Resume here, so the sub ends with Retorno 2 after the message.
        mvarRetorno = 2

    End Sub
	
	''' <summary>
	''' Returns the highest segment number plus one, or -1 on error.
	''' </summary>
	Public Function ProximoSegmento() As Short 'SB2140
		
		Dim wrs As ADODB.Recordset
		Dim sSQL As String
		
		On Error GoTo Trata_Erro
		
        sSQL = "SELECT MAX(escCentrCusNroSeql) as P FROM ESTRUTURA_CENTRO_CUSTO "
        wrs = mvarCn.Execute(sSQL, , 0)
        If wrs.EOF Then
            ProximoSegmento = 1
        Else
            ' On an empty table MAX yields one row holding Null. "0" & Null gives "0", and 0 + 1 =
            ' 1. With a maximum of 3 the string is "03", which converts to 3, so the result is 4.
            ProximoSegmento = (0 & wrs.Fields("p").Value) + 1
        End If
		
LblSaida: 
		If Not wrs Is Nothing Then wrs.Close()
		wrs = Nothing
		Exit Function
		
Trata_Erro: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: ProximoSegmento")
		ProximoSegmento = - 1
		Resume LblSaida
		
	End Function
	
	''' <summary>
	''' The SELECT first checks whether the key exists. Inserting an existing key shows message 15,
	''' and updating a missing key shows message 45. Both cases set Retorno to 2 and skip the write.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		'Em pModo define Inclusão ou alteração do registro
		'cf a constante 1 - inclusão, 2 - alteração
		
		Dim sSQL As String
		Dim iInsere As Short
		
		On Error GoTo Trata_Erro
		
		
		'Prepara registro para pesquisa
        Dim wrs As ADODB.Recordset
        sSQL = "SELECT * FROM CENTRO_CUSTO"
        sSQL = sSQL & " WHERE ccuCodEmpresa ='" & Replace(mccuCodEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND ccuCodCentroCusto ='" & Replace(mccuCodCentroCusto, "'", "''") & "'"

        wrs = mvarCn.Execute(sSQL, , 0)

        If wrs.EOF Then
            If pModo = 1 Then 'inclusão
                iInsere = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(45, "", vbCritical, "Salva", 1)
                mvarRetorno = 2
                GoTo LblSaida
            End If
        Else
            If pModo <> 1 Then
                iInsere = 0
            Else 'Inclusão
                Call CR77Lib.oErr.CR_ExibeErros(15, "", vbCritical, "Salva", 1)
                mvarRetorno = 2
                GoTo LblSaida
            End If
        End If

        If iInsere = 1 Then 'Inclusão
            sSQL = "INSERT INTO CENTRO_CUSTO("
            sSQL = sSQL & " ccuCodEmpresa,"
            sSQL = sSQL & " ccuCodCentroCusto,"
            sSQL = sSQL & " ccuDenominacao,"
            sSQL = sSQL & " ccuReserva"
            ' The column list and the VALUES list are built under the same conditions and in the
            ' same order. Changing one without the other misaligns the columns.
            If mvarTipoRateioProj = "1" Then
                sSQL = sSQL & " ,ccuCodPatrAfetacao,"
                sSQL = sSQL & " ccuHabilitado"
            End If
            If bUsaMega Then sSQL = sSQL + " ,ccuCodCentroCustoMega"
            sSQL = sSQL & ") VALUES ("
            sSQL = sSQL & "'" & Replace(mccuCodEmpresa, "'", "''") & "',"
            sSQL = sSQL & "'" & CR77Lib.oLib.CR_fCheckTexto(mccuCodCentroCusto) & "',"
            sSQL = sSQL & "'" & CR77Lib.oLib.CR_fCheckTexto(mccuDenominacao) & "',"
            sSQL = sSQL & "'" & CR77Lib.oLib.CR_fCheckTexto(mccuReserva) & "'"
            If mvarTipoRateioProj = "1" Then
                sSQL = sSQL & ",'" & CR77Lib.oLib.CR_fCheckTexto(mccuCodPatrAfetacao) & "',"
                ' Appended as a bare number, without quotes.
                sSQL = sSQL & mccuHabilitado
            End If
            If bUsaMega Then sSQL = sSQL + ",'" & Replace(mccuCodCentroCustoMega, "'", "''") & "'"
            sSQL = sSQL & ")"
        Else 'alteração
            sSQL = "UPDATE CENTRO_CUSTO SET "
            sSQL = sSQL & "ccuDenominacao ='" & CR77Lib.oLib.CR_fCheckTexto(mccuDenominacao) & "',"
            sSQL = sSQL & "ccuReserva ='" & CR77Lib.oLib.CR_fCheckTexto(mccuReserva) & "'"
            If mvarTipoRateioProj = "1" Then
                sSQL = sSQL & ",ccuCodPatrAfetacao ='" & CR77Lib.oLib.CR_fCheckTexto(mccuCodPatrAfetacao) & "',"
                sSQL = sSQL & "ccuHabilitado =" & mccuHabilitado
            End If
            If bUsaMega Then sSQL = sSQL & ", ccuCodCentroCustoMega = '" & Replace(mccuCodCentroCustoMega, "'", "''") & "'"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " ccuCodEmpresa ='" & Replace(mccuCodEmpresa, "'", "''") & "'"
            sSQL = sSQL & " AND ccuCodCentroCusto ='" & Replace(mccuCodCentroCusto, "'", "''") & "'"
        End If

        mvarCn.Execute(sSQL)

        mvarRetorno = 0

LblSaida:
        ' The existence-check recordset is closed here on success, on a mode mismatch and after an
        ' error.
        If Not wrs Is Nothing Then wrs.Close()
        wrs = Nothing
        Exit Sub
Trata_Erro:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mvarRetorno = 2
        Resume LblSaida
	End Sub
	
	''' <summary>
	''' Follows the same insert-or-update check as Salva, keyed by the segment sequence number
	''' alone.
	''' </summary>
	Public Sub SalvaEstrutura(ByVal pModo As Short)
		'Em pModo define Inclusão ou alteração do registro
		'cf a constante 1 - inclusão, 2 - alteração
		
		Dim sSQL As String
		Dim iInsere As Short
		
		On Error GoTo Trata_Erro
		
        sSQL = "SELECT * FROM ESTRUTURA_CENTRO_CUSTO"
        sSQL = sSQL & " WHERE escCentrCusNroSeql = " & CStr(mescCentrCusNroSeql)

        If mvarCn.Execute(sSQL, , 0).EOF Then
            If pModo = 1 Then 'inclusão
                iInsere = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(45, "", vbCritical, "Salva", 1)
                mvarRetorno = 2
                ' Leaves directly because no recordset is held that would need closing.
                Exit Sub
            End If
        Else
            If pModo = 1 Then 'inclusão
                Call CR77Lib.oErr.CR_ExibeErros(15, "", vbCritical, "Salva", 1)
                mvarRetorno = 2
                Exit Sub
            Else
                iInsere = 0
            End If
        End If

        If iInsere = 1 Then 'Inclusão
            sSQL = "INSERT INTO ESTRUTURA_CENTRO_CUSTO("
            sSQL = sSQL & " escCentrCusNroSeql,"
            sSQL = sSQL & " escCentrCusPosInic,"
            sSQL = sSQL & " escCentrCusQtdePos,"
            sSQL = sSQL & " escCentrCusDenominacao)"
            sSQL = sSQL & " VALUES ("
            sSQL = sSQL & CStr(mescCentrCusNroSeql) & ","
            sSQL = sSQL & CStr(mescCentrCusPosInic) & ","
            sSQL = sSQL & CStr(mescCentrCusQtdePos) & ","
            sSQL = sSQL & "'" & CR77Lib.oLib.CR_fCheckTexto(mescCentrCusDenominacao) & "')"
        Else 'alteração
            sSQL = "UPDATE ESTRUTURA_CENTRO_CUSTO SET "
            sSQL = sSQL & "escCentrCusPosInic = " & CStr(mescCentrCusPosInic) & ","
            sSQL = sSQL & "escCentrCusQtdePos = " & CStr(mescCentrCusQtdePos) & ","
            sSQL = sSQL & "escCentrCusDenominacao ='" & CR77Lib.oLib.CR_fCheckTexto(mescCentrCusDenominacao) & "'"
            sSQL = sSQL & " WHERE escCentrCusNroSeql = " & CStr(mescCentrCusNroSeql)
        End If

        mvarCn.Execute(sSQL)

        mvarRetorno = 0

LblSaida:
        Exit Sub
Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: SalvaEstrutura", 0)
        mvarRetorno = 2
        Resume LblSaida
	End Sub
	
	''' <summary>
	''' Copies the current row into the fields. Null becomes "" or 0. Description columns are
	''' trimmed, but the key codes are kept as stored.
	''' </summary>
	Private Sub sMoveDados()

        On Error GoTo Trata_Erro

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mvarDset.Fields("CCuCodEmpresa").Value) Then
            mccuCodEmpresa = ""
        Else
            mccuCodEmpresa = mvarDset.Fields("CCuCodEmpresa").Value
        End If

        If IsDBNull(mvarDset.Fields("ccuCodCentroCusto").Value) Then
            mccuCodCentroCusto = ""
        Else
            mccuCodCentroCusto = mvarDset.Fields("ccuCodCentroCusto").Value
        End If

        If IsDBNull(mvarDset.Fields("ccuDenominacao").Value) Then
            mccuDenominacao = ""
        Else
            mccuDenominacao = Trim(mvarDset.Fields("ccuDenominacao").Value)
        End If

        ' When TipoRateioProj is not "1", these two fields keep whatever values they held before.
        If mvarTipoRateioProj = "1" Then
            If IsDBNull(mvarDset.Fields("ccuCodPatrAfetacao").Value) Then
                mccuCodPatrAfetacao = ""
            Else
                mccuCodPatrAfetacao = Trim(mvarDset.Fields("ccuCodPatrAfetacao").Value)
            End If

            If IsDBNull(mvarDset.Fields("ccuHabilitado").Value) Then
                mccuHabilitado = 0
            Else
                mccuHabilitado = mvarDset.Fields("ccuHabilitado").Value
            End If
        End If

        If bUsaMega Then
            ' Concatenating with "" turns a Null column into an empty string without a separate
            ' IsDBNull test.
            mccuCodCentroCustoMega = "" & mvarDset.Fields("ccuCodCentroCustoMega").Value
        Else
            mccuCodCentroCustoMega = ""
        End If

        mvarRetorno = 0
        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")

        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Copies the current structure row, mapping Null numbers to 0 and a Null description to "".
    ''' </summary>
    Private Sub sMoveDadosEstrut()

        On Error GoTo Trata_Erro

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mvarDset.Fields("escCentrCusNroSeql").Value) Then
            mescCentrCusNroSeql = 0
        Else
            mescCentrCusNroSeql = mvarDset.Fields("escCentrCusNroSeql").Value
        End If

        If IsDBNull(mvarDset.Fields("escCentrCusPosInic").Value) Then
            mescCentrCusPosInic = 0
        Else
            mescCentrCusPosInic = mvarDset.Fields("escCentrCusPosInic").Value
        End If

        If IsDBNull(mvarDset.Fields("escCentrCusQtdePos").Value) Then
            mescCentrCusQtdePos = 0
        Else
            mescCentrCusQtdePos = mvarDset.Fields("escCentrCusQtdePos").Value
        End If

        If IsDBNull(mvarDset.Fields("escCentrCusDenominacao").Value) Then
            mescCentrCusDenominacao = ""
        Else
            mescCentrCusDenominacao = Trim(mvarDset.Fields("escCentrCusDenominacao").Value)
        End If

        mvarRetorno = 0

        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDadoseStrut", 0)

        mvarRetorno = 2
	End Sub
	
    ''' <summary>
    ''' Deletes the cost centre identified by company and code. Retorno is set to 0 even if no row
    ''' matched, because the affected-row count is not checked.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo Trata_Erro

        Dim sSQL As String = "DELETE FROM CENTRO_CUSTO "
        sSQL = sSQL & " WHERE ccuCodEmpresa ='" & Replace(mccuCodEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND ccuCodCentroCusto='" & Replace(mccuCodCentroCusto, "'", "''") & "'"

        mvarCn.Execute(sSQL)

        mvarRetorno = 0

        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")

        mvarRetorno = 2
    End Sub
    ''' <summary>
    ''' Deletes one segment by sequence number; the remaining segments are not renumbered.
    ''' </summary>
    Public Sub ExcluiEstrutura()

        Dim sSQL As String = ""

        On Error GoTo Trata_Erro

        sSQL = "DELETE FROM ESTRUTURA_CENTRO_CUSTO "
        sSQL = sSQL & " WHERE escCentrCusNroSeql = " & CStr(mescCentrCusNroSeql)

        mvarCn.Execute(sSQL)

        mvarRetorno = 0

        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: ExcluiEstrutura", 0)

        mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Returns 0 when the segments tile positions contiguously from 1, 1 at the first gap or
	''' overlap, and -1 on error. An empty table returns 0.
	''' </summary>
	Public Function EstruturaEstaCorreta() As Short
		'Seleciona todas as posições inicias da estrutura para verificar se todos os segmentos
		'estão cadastrados numa sequência lógica
		Dim sSQL As String
		Dim wrs As ADODB.Recordset
		Dim iPosicaoInicial As Short
		
		On Error GoTo Trata_Erro
		
        sSQL = "SELECT * FROM ESTRUTURA_CENTRO_CUSTO "

        iPosicaoInicial = 1
        EstruturaEstaCorreta = 0 'assume-se que a estrutura esteja correta
        sSQL = sSQL & " ORDER BY escCentrCusNroSeql ASC"

        wrs = mvarCn.Execute(sSQL, , 0)
        If Not wrs.EOF Then
            Do While Not wrs.EOF
                If wrs.Fields("escCentrCusPosInic").Value <> iPosicaoInicial Then
                    EstruturaEstaCorreta = 1 'não está correta
                    Exit Do
                Else
                    ' Example: segments (1,2), (3,4), (7,1) expect starts 1, then 3, then 7, so
                    ' the result is 0. If the second segment started at 4, the result would be 1.
                    iPosicaoInicial = wrs.Fields("escCentrCusPosInic").Value + wrs.Fields("escCentrCusQtdePos").Value
                End If

                wrs.MoveNext()
                ' Lets the UI process pending events while long structures are scanned.
                VBLibrary.VB6Methods.DoEvents6()
            Loop
        End If

LblSaida:
        If Not wrs Is Nothing Then wrs.Close()
        wrs = Nothing
        Exit Function
Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: EstruturaEstaCorreta", 0)
        EstruturaEstaCorreta = - 1
        Resume LblSaida
	End Function
	
	''' <summary>
	''' Advances the recordset opened by MontaSet. pQual must match the value given to MontaSet,
	''' because each move routine reads different columns. Errors are ignored, so Retorno may keep
	''' the value from the previous step.
	''' </summary>
	Public Sub LeProximo(ByVal pQual As crEnumCCustoSelectSet)
		
		'Só lê o próximo se existe mais de um
		
		On Error Resume Next
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		mvarDset.MoveNext()
		
		If mvarDset.EOF Then
			mvarRetorno = 1
		Else
			
			Select Case pQual
				Case crEnumCCustoSelectSet.crCCustoTabelaPrincipal
					Call sMoveDados()
				Case Else
					
					Call sMoveDadosEstrut()
				
			End Select
			
		End If
		
	End Sub
	
	Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Calls the empty initializer; no database work is done until BD is set and a method is
    ''' called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
	
	''' <summary>
	''' Releases only the recordset. The connection belongs to the caller through BD and is left
	''' open.
	''' </summary>
	Private Sub Class_Terminate_VB6()

        On Error Resume Next

        If Not mvarDset Is Nothing Then mvarDset.Close()

        mvarDset = Nothing

	End Sub
	Protected Overrides Sub Finalize()
		Class_Terminate_VB6()
		MyBase.Finalize()
	End Sub
	
    ''' <summary>
    ''' Runs the cleanup once and suppresses the finalizer so that Class_Terminate_VB6 is not called
    ''' again.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is ignored; both Dispose and Finalize run the same cleanup.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
