' Reads, checks, saves and deletes rows of RGL_HORARIO through an ADODB connection the caller
' supplies, holding one row at a time in private fields exposed as properties. Reading goes
' MontaSet then LeProximo: MontaSet runs a filtered, ordered join with RGL_GRUPO_HORARIO, and
' sMoveDados copies the current row into the fields. Writing goes BuscaChave then Salva:
' BuscaChave records whether the CodEmpresa/CodHorario key exists, and Salva uses that to choose
' INSERT or UPDATE. MontaSet and BuscaChave refuse to run until BDConexao and BDClasse are set.
' MontaSet, LeProximo, Salva and Exclui report through Retorno: 0 for success, 1 for no row, 2 for
' an error.
Imports ADODB
Imports CR77
Friend Class o76Horarios

    Implements IDisposable
    ' Local variable(s) to hold property value(s)
    Private mChaveExiste As Boolean 'local copy
    ''' <summary>
    ''' Set True only when BuscaChave ran its query to the end, with mChaveExiste holding whether
    ''' the key was found. Salva refuses to run while this is False. Salva changes neither flag, so
    ''' both always reflect the last BuscaChave.
    ''' </summary>
    Private mBuscaChave As Boolean 'local copy
    Private mCnx As ADODB.Connection 'local copy
    Private mDset As ADODB.Recordset 'local copy
    Private mDsetAux As ADODB.Recordset
    ''' <summary>
    ''' Status read through Retorno: 0 after success, 1 when no row is available, 2 after an error.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When False, MontaSet narrows the query to the single CodHorario. Setting BDConexao turns it
    ''' back to True, so TotalSet = False must be assigned after the connection.
    ''' </summary>
    Private mTotalSet As Boolean  'local copy
    Private mOrdemSet As Short  'local copy
    ''' <summary>
    ''' Database kind set through BDClasse. The constructor's -1 means not set, which MontaSet and
    ''' BuscaChave reject. It also picks the numeric conversion used in MontaSet's ORDER BY.
    ''' </summary>
    Private mTipoBanco As Short  'local copy
    Private mCodEmpresa As String  'local copy
    Private mCodHorario As String  'local copy
    Private mDescricao As String  'local copy
    Private mTipoJornada As Short  'local copy
    ''' <summary>
    ''' Serves both as a MontaSet filter and as the loaded row's group. After a MontaSet it holds
    ''' the row's group, or empty when nothing matched, so set it again before the next MontaSet.
    ''' </summary>
    Private mCodGrupo As String  'local copy
    Private mRegRevezamento As String  'local copy
    ''' <summary>
    ''' When 1, MontaSet orders by CodHorario converted to a number instead of as text.
    ''' </summary>
    Private mvarHorarioNumerico As Short 'local copy
    ''' <summary>
    ''' Like mCodGrupo, it is both a MontaSet filter and the loaded row's value, so it is
    ''' overwritten by every row read.
    ''' </summary>
    Private mHabilitado As Short  'local copy
    ''' <summary>
    ''' Chooses the column the group filter in MontaSet matches: 0 compares RH.CodGrupo, any other
    ''' value compares RG.CodGrpHorPrincipal.
    ''' </summary>
    Private mGrpVinc As Short


    Private mobservacao1 As String  'local copy
    Private mobservacao2 As String  'local copy
    Private mobservacao3 As String  'local copy
    Private mobservacao4 As String  'local copy
    Private mObservacao5 As String 'local copy
    Private mObservacao6 As String 'local copy

    
    Private mESTipoJornada As Short  'local copy
    Private mESTipoEscala As Short  'local copy
    Private mESTipoIntervalo As Short  'local copy
    Private mESHorDiaVariavel As Short  'local copy
    Private mESHorDeltaEntrada As Short  'local copy
    Private mESHorDeltaSaida As Short  'local copy
    Private mESDescTpJorOutros As String  'local copy
    Private mESperHorFlexivel As Short  'local copy

    ''' <summary>
    ''' Opens the row set that sMoveDados and LeProximo read, and loads its first row. The company
    ''' filter comes from CR77Lib.P_EmpHorar, not from CodEmpresa. Ends with Retorno 0 on a loaded
    ''' row, 1 when nothing matched, and 2 on a missing connection, an unset database kind or an
    ''' error.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo TrataErro
        Dim mSQL As String = ""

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

        ' Any previous row set is closed before reopening, so a caller still walking it with
        ' LeProximo loses its place.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        mSQL = "SELECT RH.*, RG.*, RH.Descricao as pDesc, RH.CodGrupo as pCodGrupo"
        mSQL = mSQL & " FROM RGL_HORARIO RH INNER JOIN RGL_GRUPO_HORARIO RG "
        mSQL = mSQL & " ON (RH.CodGrupo = RG.CodGrupo) "
        mSQL = mSQL & " AND (RH.CodEmpresa = RG.CodEmpresa)"

        ' Doubling single quotes keeps the value inside the string literal: A'B becomes 'A''B'.
        ' The same escaping is used for CodHorario and CodGrupo below.
        mSQL = mSQL & " WHERE RH.CodEmpresa = '" & Replace(CR77Lib.P_EmpHorar, "'", "''") & "'"

        ' Single-row mode: only the CodHorario currently held is selected.
        If mTotalSet = False Then
            mSQL = mSQL & " AND RH.CodHorario ='" & Replace(mCodHorario, "'", "''") & "'"
        End If

        'Checar apenas habilitados.
        If (mHabilitado = 1) Then
            ' With Habilitado at 1, only rows whose Habilitado column is null or 0 pass.
            mSQL = mSQL & " AND (RH.Habilitado is Null or RH.Habilitado = 0) "
        End If

        ' A blank or all-space group skips the group filter. Within each branch both values of
        ' mHabilitado add the same clause; only mGrpVinc changes the column compared.
        If Trim(mCodGrupo) <> "" Then
            If mGrpVinc = 0 Then
                If mHabilitado = 1 Then
                    'lista apenas habilitados
                    mSQL = mSQL & " AND RH.CodGrupo = '" & Replace(mCodGrupo, "'", "''") & "' "
                Else
                    'lista todos: habilitados/desabilitados
                    mSQL = mSQL & " AND RH.CodGrupo = '" & Replace(mCodGrupo, "'", "''") & "' "
                End If
            Else
                If mHabilitado = 1 Then
                    'lista apenas habilitados
                    mSQL = mSQL & " AND RG.CodGrpHorPrincipal = '" & Replace(mCodGrupo, "'", "''") & "' "
                Else
                    'lista todos: habilitados/desabilitados
                    mSQL = mSQL & " AND RG.CodGrpHorPrincipal = '" & Replace(mCodGrupo, "'", "''") & "' "
                End If
            End If
        End If

        ' Numeric ordering returns codes 2, 10, 1 as 1, 2, 10 instead of the text order 1, 10, 2.
        ' Kind 0 uses Val, 1 uses TO_NUMBER and 2 uses CAST AS INT. Any other kind uses CAST when
        ' the global HSIS.BDClasse is 3 or 4, and TO_NUMBER otherwise.
        If mvarHorarioNumerico = 1 Then
            If mTipoBanco = 0 Then
                mSQL = mSQL & " ORDER BY Val(RH.CodHorario) ASC"
            ElseIf mTipoBanco = 1 Then
                mSQL = mSQL & " ORDER BY TO_NUMBER(RH.CodHorario) ASC"
            ElseIf mTipoBanco = 2 Or CR77LibLogin.HSIS.BDClasse = 3 Or CR77LibLogin.HSIS.BDClasse = 4 Then
                mSQL = mSQL & " ORDER BY Cast(RH.CodHorario as int) ASC"
            Else
                mSQL = mSQL & " ORDER BY TO_NUMBER(RH.CodHorario) ASC"
            End If
        Else
            mSQL = mSQL & " ORDER BY  RH.CodHorario ASC"
        End If

        mDset = mCnx.Execute(mSQL, , 0)

        ' With no match every data field is cleared, including CodHorario, CodGrupo and Habilitado
        ' that served as filters. The object then no longer holds the inputs of this query.
        If mDset.EOF = True Then
            mRetorno = 1
            mCodEmpresa = ""
            mCodHorario = ""
            mDescricao = ""
            mTipoJornada = 0
            mCodGrupo = ""
            RegRevezamento = ""
            mHabilitado = 0

            mobservacao1 = ""
            mobservacao2 = ""
            mobservacao3 = ""
            mobservacao4 = ""
            mObservacao5 = ""
            mObservacao6 = ""
            
            mESTipoJornada = 0
            mESTipoEscala = 0
            mESTipoIntervalo = 0
            mESHorDiaVariavel = 0
            mESHorDeltaEntrada = 0
            mESHorDeltaSaida = 0
            mESDescTpJorOutros = ""
            mESperHorFlexivel = 0
            
            Exit Sub
        Else
            ' sMoveDados sets Retorno to 0 on success or 2 if a field cannot be read.
            Call sMoveDados()
        End If

        Exit Sub
TrataErro:
        ' Any run-time error while building or running the query is reported here and leaves
        ' Retorno at 2.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
        Resume
    End Sub


    Public Property Observacao1() As String
        Get
            Observacao1 = mobservacao1
        End Get
        Set(ByVal Value As String)
            mobservacao1 = Value
        End Set
    End Property


    Public Property Observacao2() As String
        Get
            Observacao2 = mobservacao2
        End Get
        Set(ByVal Value As String)
            mobservacao2 = Value
        End Set
    End Property


    Public Property Observacao3() As String
        Get
            Observacao3 = mobservacao3
        End Get
        Set(ByVal Value As String)
            mobservacao3 = Value
        End Set
    End Property


    Public Property Observacao4() As String
        Get
            Observacao4 = mobservacao4
        End Get
        Set(ByVal Value As String)
            mobservacao4 = Value
        End Set
    End Property

  
    Public Property Observacao5() As String
        Get
            Observacao5 = mObservacao5
        End Get
        Set(ByVal Value As String)
            mObservacao5 = Value
        End Set
    End Property
   
    
    Public Property Observacao6() As String
        Get
            Observacao6 = mObservacao6
        End Get
        Set(ByVal Value As String)
            mObservacao6 = Value
        End Set
    End Property
    Public Property ESDescTpJorOutros() As String
        Get
            ESDescTpJorOutros = mESDescTpJorOutros
        End Get
        Set(ByVal Value As String)
            mESDescTpJorOutros = Value
        End Set
    End Property
    Public Property GrupoVinc() As Short
        Get
            GrupoVinc = mGrpVinc
        End Get
        Set(ByVal Value As Short)
            mGrpVinc = Value
        End Set
    End Property

    Public Property Habilitado() As Short
        Get
            Habilitado = mHabilitado
        End Get
        Set(ByVal Value As Short)
            mHabilitado = Value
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


    Public Property CodHorario() As String
        Get
            CodHorario = mCodHorario
        End Get
        Set(ByVal Value As String)
            mCodHorario = Value
        End Set
    End Property


    Public Property Descricao() As String
        Get
            Descricao = mDescricao
        End Get
        Set(ByVal Value As String)
            mDescricao = Value
        End Set
    End Property


    Public Property TipoJornada() As Short
        Get
            TipoJornada = mTipoJornada
        End Get
        Set(ByVal Value As Short)
            mTipoJornada = Value
        End Set
    End Property

    Public Property ESTipoJornada() As Short
        Get
            ESTipoJornada = mESTipoJornada
        End Get
        Set(ByVal Value As Short)
            mESTipoJornada = Value
        End Set
    End Property

    
    Public Property ESTipoIntervalo() As Short
        Get
            ESTipoIntervalo = mESTipoIntervalo
        End Get
        Set(ByVal Value As Short)
            mESTipoIntervalo = Value
        End Set
    End Property
    
    
    Public Property ESHorDiaVariavel() As Short
        Get
            ESHorDiaVariavel = mESHorDiaVariavel
        End Get
        Set(ByVal Value As Short)
            mESHorDiaVariavel = Value
        End Set
    End Property

    Public Property ESperHorFlexivel() As Short
        Get
            ESperHorFlexivel = mESperHorFlexivel
        End Get
        Set(ByVal Value As Short)
            mESperHorFlexivel = Value
        End Set
    End Property
    
    Public Property ESHorDeltaEntrada() As Short
        Get
            ESHorDeltaEntrada = mESHorDeltaEntrada
        End Get
        Set(ByVal Value As Short)
            mESHorDeltaEntrada = Value
        End Set
    End Property
    Public Property ESHorDeltaSaida() As Short
        Get
            ESHorDeltaSaida = mESHorDeltaSaida
        End Get
        Set(ByVal Value As Short)
            mESHorDeltaSaida = Value
        End Set
    End Property
    
    Public Property ESTipoEscala() As Short
        Get
            ESTipoEscala = mESTipoEscala
        End Get
        Set(ByVal Value As Short)
            mESTipoEscala = Value
        End Set
    End Property


    Public Property CodGrupo() As String
        Get
            CodGrupo = mCodGrupo
        End Get
        Set(ByVal Value As String)
            mCodGrupo = Value
        End Set
    End Property


    Public Property RegRevezamento() As String
        Get
            RegRevezamento = mRegRevezamento
        End Get
        Set(ByVal Value As String)
            mRegRevezamento = Value
        End Set
    End Property

    ''' <summary>
    ''' Checks whether RGL_HORARIO holds a row for the current CodEmpresa and CodHorario, and
    ''' records the answer for Salva. The text uses $[...] markup that CR77Lib.oSQL.CR_Traduz turns
    ''' into the statement actually run, CR_SQLGerado. Returns False both when the key is absent and
    ''' on any failure; mBuscaChave tells the two apart. Retorno is not changed.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo TrataErro
        Dim mSQL As String
        ' This local shadows the class field mDset, so the check leaves the row set opened by
        ' MontaSet untouched.
        Dim mDset As ADODB.Recordset

        mSQL = ""

        ' Both flags start False, so any early exit leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        mSQL = "SELECT * FROM RGL_HORARIO"
        mSQL = mSQL & " WHERE "
        ' Unlike MontaSet, the company comes from CodEmpresa here.
        mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND CodHorario =$[" & mCodHorario & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' A translation failure goes straight to cleanup with mBuscaChave still False.
                GoTo Sair
            End If
        End With

        If mDset.EOF = True Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only when the query ran, whether or not a row was found.
        mBuscaChave = True

Sair:
        ' Cleanup errors are ignored. mDset is Nothing when translation failed, hence the check
        ' before Close.
        On Error Resume Next
        If Not mDset Is Nothing Then mDset.Close()
        mDset = Nothing

        Exit Function
TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' After an error, the same cleanup runs, with both flags already reset to False.
        Resume Sair
    End Function

    ''' <summary>
    ''' Writes the current field values to RGL_HORARIO. pModo 1 requests an insert and any other
    ''' value an update, and the request must match what the last BuscaChave found. Example: key
    ''' found with pModo 0 gives an UPDATE matched on CodEmpresa and CodHorario, while key found
    ''' with pModo 1 stops with Retorno 2. Text values go inside $[...] and numbers after %, for
    ''' CR_Traduz to translate.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo TrataErro

        Dim mSQL As String = ""
        Dim mModo As Short

        ' BuscaChave must have completed first. Salva does not refresh its flags, so after an
        ' insert call BuscaChave again before saving the same key a second time.
        If mBuscaChave = False Then
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo = 1 Then
                mModo = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 1)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                Call CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 1)
                mRetorno = 2
                Exit Sub
            Else
                mModo = 0
            End If
        End If

' Retry target: the error handler resumes here to rebuild and rerun the statement.
MontaSQL:
        If mModo = 1 Then

            mSQL = "INSERT INTO RGL_HORARIO("
            mSQL = mSQL & "CodEmpresa,"
            mSQL = mSQL & "CodHorario,"
            mSQL = mSQL & "Descricao,"
            mSQL = mSQL & "TipoJornada,"
            mSQL = mSQL & "CodGrupo,"
            mSQL = mSQL & "RegRevezamento,Habilitado,Observacao1,Observacao2,Observacao3,Observacao4,Observacao5,Observacao6,"
            mSQL = mSQL & "ESTipoJornada,ESTipoEscala,ESTipoIntervalo, ESHorDiaVariavel, ESHorDeltaEntrada, ESHorDeltaSaida, ESDescTpJorOutros, ESperHorFlexivel)"

            mSQL = mSQL & " VALUES ("
            mSQL = mSQL & "$[" & mCodEmpresa & "],"
            mSQL = mSQL & "$[" & mCodHorario & "],"
            mSQL = mSQL & "$[" & mDescricao & "],"
            mSQL = mSQL & "%" & CStr(mTipoJornada) & ","
            mSQL = mSQL & "$[" & mCodGrupo & "],"
            mSQL = mSQL & "$[" & mRegRevezamento & "],"
            mSQL = mSQL & "%" & CStr(mHabilitado) & ","
            mSQL = mSQL & "$[" & mobservacao1 & "],"
            mSQL = mSQL & "$[" & mobservacao2 & "],"
            mSQL = mSQL & "$[" & mobservacao3 & "],"
            mSQL = mSQL & "$[" & mobservacao4 & "],"
            mSQL = mSQL & "$[" & mObservacao5 & "],"
            mSQL = mSQL & "$[" & mObservacao6 & "],"
            
            mSQL = mSQL & "%" & CStr(mESTipoJornada) & ","
            mSQL = mSQL & "%" & CStr(mESTipoEscala) & ","
            mSQL = mSQL & "%" & CStr(mESTipoIntervalo) & ","
            mSQL = mSQL & "%" & CStr(mESHorDiaVariavel) & ","
            mSQL = mSQL & "%" & CStr(mESHorDeltaEntrada) & ","
            mSQL = mSQL & "%" & CStr(mESHorDeltaSaida) & ","
            mSQL = mSQL & "$[" & mESDescTpJorOutros & "],"
            mSQL = mSQL & "%" & CStr(mESperHorFlexivel) & ")"
        Else

            ' CodEmpresa and CodHorario appear only in the WHERE clause, so an update never
            ' changes the key.
            mSQL = "UPDATE RGL_HORARIO SET "
            mSQL = mSQL & "Descricao =$[" & mDescricao & "],"
            mSQL = mSQL & "TipoJornada = %" & CStr(mTipoJornada) & ","
            mSQL = mSQL & "CodGrupo =$[" & mCodGrupo & "],"
            mSQL = mSQL & "RegRevezamento =$[" & mRegRevezamento & "],"
            mSQL = mSQL & "Habilitado = %" & CStr(mHabilitado) & ","
            mSQL = mSQL & "Observacao1 =$[" & mobservacao1 & "],"
            mSQL = mSQL & "Observacao2 =$[" & mobservacao2 & "],"
            mSQL = mSQL & "Observacao3 =$[" & mobservacao3 & "],"
            mSQL = mSQL & "Observacao4 =$[" & mobservacao4 & "],"
            mSQL = mSQL & "Observacao5 =$[" & mObservacao5 & "],"
            mSQL = mSQL & "Observacao6 =$[" & mObservacao6 & "],"
            
            mSQL = mSQL & "ESTipoJornada = %" & CStr(mESTipoJornada) & ","
            mSQL = mSQL & "ESTipoEscala = %" & CStr(mESTipoEscala) & ","
            mSQL = mSQL & "ESTipoIntervalo = %" & CStr(mESTipoIntervalo) & ","
            mSQL = mSQL & "ESHorDiaVariavel = %" & CStr(mESHorDiaVariavel) & ","
            mSQL = mSQL & "ESHorDeltaEntrada = %" & CStr(mESHorDeltaEntrada) & ","
            mSQL = mSQL & "ESHorDeltaSaida = %" & CStr(mESHorDeltaSaida) & ","
            mSQL = mSQL & "ESDescTpJorOutros =$[" & mESDescTpJorOutros & "],"
            mSQL = mSQL & "ESperHorFlexivel = %" & CStr(mESperHorFlexivel)

            mSQL = mSQL & " WHERE CodEmpresa =$[" & mCodEmpresa & "]"
            mSQL = mSQL & " AND CodHorario =$[" & mCodHorario & "]"

        End If
        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Retorno becomes 0 only after Execute returned without error.
        mRetorno = 0

Sair:
        Exit Sub
TrataErro:
        ' If the error report returns vbRetry, control goes back to MontaSQL; any other answer
        ' ends with Retorno 2.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry Then
            Resume MontaSQL
        End If
        mRetorno = 2
        Resume Sair
    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields, turning each database null into an empty
    ''' string or 0. Descricao and CodGrupo are read through MontaSet's pDesc and pCodGrupo aliases,
    ''' which take the RH columns, so this list matches only that query. Numeric columns are
    ''' converted to Short. A stored value outside -32768 to 32767 raises an error ending with
    ''' Retorno 2, and fields after the failing one keep their old values.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo TrataErro

        ' With no row set, or at the end of it, Retorno becomes 1 and the fields are left as they
        ' were.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        Else
            If mDset.EOF = True Then
                mRetorno = 1
                Exit Sub
            End If
        End If

        If IsDBNull(mDset.Fields("CodEmpresa").Value) = False Then
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        Else
            mCodEmpresa = ""
        End If
        If IsDBNull(mDset.Fields("CodHorario").Value) = False Then
            mCodHorario = mDset.Fields("CodHorario").Value
        Else
            mCodHorario = ""
        End If
        If IsDBNull(mDset.Fields("pDesc").Value) = False Then
            mDescricao = mDset.Fields("pDesc").Value
        Else
            mDescricao = ""
        End If
        If IsDBNull(mDset.Fields("TipoJornada").Value) = False Then
            mTipoJornada = mDset.Fields("TipoJornada").Value
        Else
            mTipoJornada = 0
        End If
        If IsDBNull(mDset.Fields("pCodGrupo").Value) = False Then
            mCodGrupo = mDset.Fields("pCodGrupo").Value
        Else
            mCodGrupo = ""
        End If
        If IsDBNull(mDset.Fields("RegRevezamento").Value) = False Then
            ' Assigned through the RegRevezamento property, which stores into mRegRevezamento.
            RegRevezamento = mDset.Fields("RegRevezamento").Value
        Else
            RegRevezamento = ""
        End If
        If IsDBNull(mDset.Fields("Habilitado").Value) = False Then
            mHabilitado = mDset.Fields("Habilitado").Value
        Else
            mHabilitado = 0
        End If

        If IsDBNull(mDset.Fields("Observacao1").Value) = False Then
            mobservacao1 = mDset.Fields("Observacao1").Value
        Else
            mobservacao1 = ""
        End If
        If IsDBNull(mDset.Fields("Observacao2").Value) = False Then
            mobservacao2 = mDset.Fields("Observacao2").Value
        Else
            mobservacao2 = ""
        End If
        If IsDBNull(mDset.Fields("Observacao3").Value) = False Then
            mobservacao3 = mDset.Fields("Observacao3").Value
        Else
            mobservacao3 = ""
        End If
        If IsDBNull(mDset.Fields("Observacao4").Value) = False Then
            mobservacao4 = mDset.Fields("Observacao4").Value
        Else
            mobservacao4 = ""
        End If
        If IsDBNull(mDset.Fields("Observacao5").Value) = False Then
            mObservacao5 = mDset.Fields("Observacao5").Value
        Else
            mObservacao5 = ""
        End If
        If IsDBNull(mDset.Fields("Observacao6").Value) = False Then
            mObservacao6 = mDset.Fields("Observacao6").Value
        Else
            mObservacao6 = ""
        End If

        If IsDBNull(mDset.Fields("ESTipoJornada").Value) = False Then
            mESTipoJornada = mDset.Fields("ESTipoJornada").Value
        Else
            mESTipoJornada = 0
        End If
        If IsDBNull(mDset.Fields("ESTipoEscala").Value) = False Then
            mESTipoEscala = mDset.Fields("ESTipoEscala").Value
        Else
            mESTipoEscala = 0
        End If
        If IsDBNull(mDset.Fields("ESTipoIntervalo").Value) = False Then
            mESTipoIntervalo = mDset.Fields("ESTipoIntervalo").Value
        Else
            mESTipoIntervalo = 0
        End If
        If IsDBNull(mDset.Fields("ESHorDiaVariavel").Value) = False Then
            mESHorDiaVariavel = mDset.Fields("ESHorDiaVariavel").Value
        Else
            mESHorDiaVariavel = 0
        End If
        If IsDBNull(mDset.Fields("ESHorDeltaEntrada").Value) = False Then
            mESHorDeltaEntrada = mDset.Fields("ESHorDeltaEntrada").Value
        Else
            mESHorDeltaEntrada = 0
        End If
        If IsDBNull(mDset.Fields("ESHorDeltaSaida").Value) = False Then
            mESHorDeltaSaida = mDset.Fields("ESHorDeltaSaida").Value
        Else
            mESHorDeltaSaida = 0
        End If

        If IsDBNull(mDset.Fields("ESDescTpJorOutros").Value) = False Then
            mESDescTpJorOutros = mDset.Fields("ESDescTpJorOutros").Value
        Else
            mESDescTpJorOutros = ""
        End If
        If IsDBNull(mDset.Fields("ESperHorFlexivel").Value) = False Then
            mESperHorFlexivel = mDset.Fields("ESperHorFlexivel").Value
        Else
            mESperHorFlexivel = 0
        End If

        mRetorno = 0
        Exit Sub

TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Deletes the CodEmpresa/CodHorario key from RGL_HORARIO, then from RGL_HORARIO_DIA and
    ''' RGL_HORARIO_DIA_VARIAVEL. Each statement runs separately and no transaction is opened here.
    ''' A failure at the second or third step leaves the earlier deletes applied and Retorno at 2.
    ''' No BuscaChave is required; an absent key simply matches no rows.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo TrataErro

        Dim mSQL As String = ""

        mSQL = "DELETE FROM RGL_HORARIO"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND CodHorario =$[" & mCodHorario & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mSQL = "DELETE FROM RGL_HORARIO_DIA"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND CodHorario =$[" & mCodHorario & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mSQL = "DELETE FROM RGL_HORARIO_DIA_VARIAVEL"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND CodHorario =$[" & mCodHorario & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With


        mRetorno = 0
        Exit Sub
TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances the row set opened by MontaSet and loads the next row. At the end it sets Retorno 1
    ''' but, unlike MontaSet, leaves the fields holding the last row. Errors are passed over by On
    ''' Error Resume Next, so callers loop while Retorno is 0.
    ''' </summary>
    Public Sub LeProximo()
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
            Else
                sMoveDados()
            End If
        End If

    End Sub

    Public WriteOnly Property HorarioNumerico() As Short
        Set(ByVal Value As Short)
            mvarHorarioNumerico = Value
        End Set
    End Property

    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Hands the row set used by MontaSet and LeProximo to FechaRecordset and drops the reference.
    ''' Dispose calls this.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
    End Sub

    ''' <summary>
    ''' Starts with no connection, no row set, empty strings and mTipoBanco at -1. BDConexao and
    ''' BDClasse must therefore be assigned before MontaSet or BuscaChave. Numeric fields keep their
    ''' default 0, and mTotalSet starts False.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mCodEmpresa = ""
        mCodHorario = ""
        mDescricao = ""
        mCodGrupo = ""
        mRegRevezamento = ""
        mobservacao1 = ""
        mobservacao2 = ""
        mobservacao3 = ""
        mobservacao4 = ""
        mObservacao5 = ""
        mObservacao6 = ""
        mESDescTpJorOutros = ""
        Class_Initialize_VB6()
    End Sub

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = Value
            ' Setting the connection forces full-set mode, undoing any earlier TotalSet = False.
            mTotalSet = True
        End Set
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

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
#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Only the row set is released; the disposing flag is not consulted, and the connection from
    ''' BDConexao is not closed here.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
