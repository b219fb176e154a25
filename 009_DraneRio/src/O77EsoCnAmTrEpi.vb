' Holds one row of table ESO_COND_AMB_TRAB_EPI and moves it to and from the database over an ADODB
' connection. The caller fills the properties, then reads, checks, inserts, updates or deletes
' rows identified by eight columns: DataGeracao, HoraGeracao, CodEmpresa, NroFilial,
' chvIdentificacao, CodAmbiente, codAgente and codEquipamento. Every statement is first written
' with markers for dates, text and numbers and passed to CR77Lib.oSQL.CR_Traduz, and only the text
' it returns in CR_SQLGerado is executed. The connection (BDConexao) and the database kind
' (BDClasse) must be set before MontaSet or BuscaChave, and Salva refuses to run until BuscaChave
' has completed. MontaSet, LeProximo, Salva and Exclui report through Retorno, while BuscaChave
' returns its answer directly.
Option Strict Off
Option Explicit On
Friend Class o77EsoCnAmTrEpi
    Implements IDisposable
    Private Const ctObj As String = "o77EsoCnAmTrEpi"
    '-----------------------------------------------
    'Dependência com CRSql:1.0 Biblioteca de SQL
    '-----------------------------------------------

    Private mChaveExiste As Boolean
    ''' <summary>
    ''' Set by BuscaChave to True only when its lookup ran to the end. Together with mChaveExiste,
    ''' which records whether that lookup found a row, it decides what Salva may do. Both keep their
    ''' values until the next BuscaChave call, so a Salva after another Salva still uses the answer
    ''' of the earlier lookup.
    ''' </summary>
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Cursor opened by MontaSet and advanced by LeProximo. sMoveDados copies its current row into
    ''' the fields below, so the properties always show the last row loaded.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Result of the last MontaSet, LeProximo, Salva or Exclui: 0 means success, 1 means no row was
    ''' available (empty result or end of cursor), and 2 means an error already shown through
    ''' CR77Lib.oErr.CR_ExibeErros.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet leaves codEquipamento out of its filter and returns every equipment row
    ''' for the other seven key columns. When False, it reads the single row matching the full key.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' New sets this to -1, meaning no database kind has been chosen. MontaSet and BuscaChave stop
    ''' with error 1020 while it stays -1. Besides that check, its value is not read in this class.
    ''' </summary>
    Private mTipoBanco As Short
    ''' <summary>
    ''' Declared as Object because it holds whatever the DataGeracao column returns. sMoveDados sets
    ''' it to an empty string when the column is null, and New leaves it as Nothing.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mcpfTrab As String
    Private mnisTrab As String
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String
    Private mmatricula As String
    Private mCodAmbiente As String
    Private mCodGrupoRisco As Short
    Private mCodRisco As Short
    Private mcodAgente As String
    Private mcodEquipamento As String
    Private mtpEpiEpc As Short
    Private mdscEpc As String
    Private meficaciaEpc As String
    Private mcaEPI As String
    Private meficaciaEpi As String
    Private mmedProtecao As String
    Private mcondFuncionamento As String
    Private mprazoValidade As String
    Private mperiodicTroca As String
    Private mhigienizacao As String
    Private mChaveAlteracao As String
    Private mmanutencao As String

    Public Property manutencao() As String
        Get
            manutencao = mmanutencao
        End Get
        Set(ByVal Value As String)
            mmanutencao = Value
        End Set
    End Property

    Public Property codAgente() As String
        Get
            codAgente = mcodAgente
        End Get
        Set(ByVal Value As String)
            mcodAgente = Value
        End Set
    End Property

    Public Property DataGeracao() As Object
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As Object)
            mDataGeracao = Value
        End Set
    End Property


    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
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


    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property


    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
        End Set
    End Property


    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String)
            mnisTrab = Value
        End Set
    End Property


    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property


    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
        End Set
    End Property


    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property


    Public Property CodAmbiente() As String
        Get
            CodAmbiente = mCodAmbiente
        End Get
        Set(ByVal Value As String)
            mCodAmbiente = Value
        End Set
    End Property


    Public Property CodGrupoRisco() As Short
        Get
            CodGrupoRisco = mCodGrupoRisco
        End Get
        Set(ByVal Value As Short)
            mCodGrupoRisco = Value
        End Set
    End Property


    Public Property CodRisco() As Short
        Get
            CodRisco = mCodRisco
        End Get
        Set(ByVal Value As Short)
            mCodRisco = Value
        End Set
    End Property


    ''' <summary>
    ''' codEquipamento is the last key column. It filters MontaSet only when mTotalSet is False, and
    ''' it is always part of the key for BuscaChave, Salva's UPDATE and Exclui.
    ''' </summary>
    Public Property CodEquipamento() As String
        Get
            CodEquipamento = mcodEquipamento
        End Get
        Set(ByVal Value As String)
            mcodEquipamento = Value
        End Set
    End Property


    Public Property caEPI() As String
        Get
            caEPI = mcaEPI
        End Get
        Set(ByVal Value As String)
            mcaEPI = Value
        End Set
    End Property


    Public Property eficaciaEPI() As String
        Get
            eficaciaEPI = meficaciaEpi
        End Get
        Set(ByVal Value As String)
            meficaciaEpi = Value
        End Set
    End Property


    Public Property medProtecao() As String
        Get
            medProtecao = mmedProtecao
        End Get
        Set(ByVal Value As String)
            mmedProtecao = Value
        End Set
    End Property


    Public Property condFuncionamento() As String
        Get
            condFuncionamento = mcondFuncionamento
        End Get
        Set(ByVal Value As String)
            mcondFuncionamento = Value
        End Set
    End Property


    Public Property prazoValidade() As String
        Get
            prazoValidade = mprazoValidade
        End Get
        Set(ByVal Value As String)
            mprazoValidade = Value
        End Set
    End Property


    Public Property periodicTroca() As String
        Get
            periodicTroca = mperiodicTroca
        End Get
        Set(ByVal Value As String)
            mperiodicTroca = Value
        End Set
    End Property


    Public Property higienizacao() As String
        Get
            higienizacao = mhigienizacao
        End Get
        Set(ByVal Value As String)
            mhigienizacao = Value
        End Set
    End Property


    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property


    ''' <summary>
    ''' Assigning a connection also turns listing mode on for MontaSet. The class only keeps a
    ''' reference to the connection and never opens it.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Cnx As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Cnx
            ' Because setting the connection forces listing mode, TotalSet = False must be
            ' assigned after BDConexao whenever MontaSet should read a single row; assigning it
            ' earlier has no effect.
            mTotalSet = True
        End Set
    End Property


    ''' <summary>
    ''' BuscaChave never changes this value, so callers check its Boolean result instead.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property


    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property


    ''' <summary>
    ''' Only the check against -1 in MontaSet and BuscaChave uses this value, so any other number
    ''' lets those methods run.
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
    ''' Opens mDset on the rows matching the key properties and loads the first row into the
    ''' properties. On an empty result, Retorno becomes 1 and every property keeps its previous
    ''' value, so callers must test Retorno before reading the properties.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo MontaSet_Err

        Dim sSQL As String

        sSQL = ""

        ' Without a connection there is nothing to execute, so the method shows error 1002 and
        ' stops before building any SQL.
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The previous cursor goes to FechaRecordset and is replaced by a new Recordset. Calling
        ' MontaSet again therefore starts over on a fresh result instead of continuing an older
        ' one.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        sSQL = "SELECT * FROM ESO_COND_AMB_TRAB_EPI"

        sSQL = sSQL & " WHERE "
        ' In this markup, @ comes before a date value, $[ ] encloses text and % comes before a
        ' number. CR_Traduz turns these markers into the SQL it exposes as CR_SQLGerado. The same
        ' seven-column filter is repeated in BuscaChave, Salva and Exclui, so a change to the key
        ' must be made in all four places.
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao

        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"

        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)

        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"

        sSQL = sSQL & " AND codAgente =$[" & mcodAgente & "]"

        ' Example: with TotalSet False and codEquipamento set to one code, the filter matches at
        ' most the row with that full key. With TotalSet True, the rows for every codEquipamento
        ' under the other seven values come back in ascending codEquipamento order, the first is
        ' loaded here, and LeProximo walks through the rest.
        If mTotalSet = False Then

            sSQL = sSQL & " AND codEquipamento =$[" & mcodEquipamento & "]"


        Else
            sSQL = sSQL & " ORDER BY codEquipamento ASC"

        End If

        With CR77Lib.oSQL

            ' If translation fails, error 1019 is shown with both the translator's message and the
            ' generated text, which helps locate the faulty marker. mDset is then left as an empty
            ' Recordset that was never opened.
            If .CR_Traduz(sSQL, False) = True Then

                mDset = mCnx.Execute(.CR_SQLGerado, , 0)

            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub

            End If

        End With

        ' An empty result is not treated as an error: Retorno 1 only tells the caller that no row
        ' matched.
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets Retorno to 0 after copying the row, or to 2 if a column cannot be read.
        Call sMoveDados()


        Exit Sub
        'EXCEPTION

MontaSet_Err:
        ' Any runtime error, such as a failed Execute, ends up here and is shown with the method
        ' name. After that, the cursor state is whatever the failed step left behind.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub


    ''' <summary>
    ''' Tells whether a row with the full eight-column key exists. It uses its own local recordset,
    ''' so the mDset cursor used by MontaSet and LeProximo is not moved. A completed lookup is what
    ''' enables Salva.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo BuscaChave_Err

        Dim sSQL As String
        Dim rstDset As ADODB.Recordset

        sSQL = ""
        ' Both flags are cleared first, so every early exit below leaves Salva blocked until a
        ' lookup succeeds.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        sSQL = "SELECT * FROM ESO_COND_AMB_TRAB_EPI"

        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao

        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"

        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)

        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"

        sSQL = sSQL & " AND codAgente =$[" & mcodAgente & "]"

        sSQL = sSQL & " AND codEquipamento =$[" & mcodEquipamento & "]"

        With CR77Lib.oSQL

            If .CR_Traduz(sSQL, False) = True Then

                rstDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
                ' A translation failure jumps straight to the cleanup, skipping the line that
                ' marks the lookup as completed.
                GoTo BuscaChaveFim

            End If

        End With

        ' EOF right after Execute means no row matched. Only existence is checked here, and no
        ' column values are copied into the properties.
        If rstDset.EOF = True Then
            mChaveExiste = False
            BuscaChave = False

        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after the query ran, whichever answer it gave, so Salva can trust
        ' mChaveExiste.
        mBuscaChave = True

BuscaChaveFim:
        ' The cleanup runs on every path, including after an error. rstDset may still be Nothing
        ' if Execute never ran, hence the check before closing it.
        If Not rstDset Is Nothing Then
            If rstDset.State = ADODB.ObjectStateEnum.adStateOpen Then rstDset.Close()
        End If
        rstDset = Nothing
        Exit Function
        'EXCEPTION

BuscaChave_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' After an error the local recordset is still released through the common cleanup before
        ' the function returns False.
        Resume BuscaChaveFim

    End Function

    ''' <summary>
    ''' Saves the current properties. pModo 1 inserts a new row, and any other value updates the row
    ''' found by BuscaChave. Example: if BuscaChave returned True and Salva(1) is called, error 15
    ''' is shown and Retorno becomes 2. If BuscaChave returned False and Salva(2) is called, error
    ''' 45 is shown instead.
    ''' </summary>
    Public Sub Salva(pModo As Short)

        On Error GoTo Salva_Err

        Dim sSQL As String
        Dim sExec As Short

        sSQL = ""

        ' Error 1024 is shown when no completed BuscaChave has decided whether the row exists.
        If mBuscaChave = False Then
            Call CR77Lib.oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' sExec holds the choice made here (1 for INSERT, 0 for UPDATE). It survives a retry from
        ' the error handler, which resumes at Salva_Exec.
        If mChaveExiste = False Then

            If pModo = 1 Then
                sExec = 1
            Else
                Call CR77Lib.oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

        Else
            If pModo = 1 Then
                Call CR77Lib.oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub

            Else
                sExec = 0

            End If

        End If

' The error handler resumes here on a retry, so the statement is rebuilt from the current property
' values and executed again.
Salva_Exec:
        If sExec = 1 Then

        sSQL = "INSERT INTO ESO_COND_AMB_TRAB_EPI("
        sSQL = sSQL & "DataGeracao,"
        sSQL = sSQL & "HoraGeracao,"
        sSQL = sSQL & "CodEmpresa,"
        sSQL = sSQL & "NroFilial,"
        sSQL = sSQL & "cpfTrab,"
        sSQL = sSQL & "nisTrab,"
        sSQL = sSQL & "CodPessoa,"
        sSQL = sSQL & "chvIdentificacao,"
        sSQL = sSQL & "matricula,"
        sSQL = sSQL & "CodAmbiente,"
        sSQL = sSQL & "CodGrupoRisco,"
        sSQL = sSQL & "CodRisco,"
        sSQL = sSQL & "codAgente,"
        sSQL = sSQL & "codEquipamento,"
        sSQL = sSQL & "tpEpiEpc,"
        sSQL = sSQL & "dscEpc,"
        sSQL = sSQL & "eficaciaEpc,"
        sSQL = sSQL & "caEPI,"
        sSQL = sSQL & "eficaciaEPI,"
        sSQL = sSQL & "medProtecao,"
        sSQL = sSQL & "condFuncionamento,"
        sSQL = sSQL & "prazoValidade,"
        sSQL = sSQL & "periodicTroca,"
        sSQL = sSQL & "higienizacao,"
        sSQL = sSQL & "manutencao,"
        sSQL = sSQL & "ChaveAlteracao)"
        sSQL = sSQL & " VALUES ("

        ' A blank date, such as the empty string sMoveDados stores for a null DataGeracao, is
        ' written as NULL instead of an @ marker with nothing after it.
        If Trim(CStr(mDataGeracao)) = "" Then
            sSQL = sSQL & "NULL,"
        Else
            sSQL = sSQL & "@" & mDataGeracao & ","

        End If

        ' The order of the values below must match the column list above, one for one; adding a
        ' column means editing both lists in the same position.
        sSQL = sSQL & "$[" & mHoraGeracao & "],"

        sSQL = sSQL & "$[" & mCodEmpresa & "],"

        sSQL = sSQL & "%" & CStr(mNroFilial) & ","

        sSQL = sSQL & "$[" & mcpfTrab & "],"

        sSQL = sSQL & "$[" & mnisTrab & "],"

        sSQL = sSQL & "%" & CStr(mCodPessoa) & ","

        sSQL = sSQL & "$[" & mchvIdentificacao & "],"

        sSQL = sSQL & "$[" & mmatricula & "],"

        sSQL = sSQL & "$[" & mCodAmbiente & "],"

        sSQL = sSQL & "%" & CStr(mCodGrupoRisco) & ","

        sSQL = sSQL & "%" & CStr(mCodRisco) & ","

        sSQL = sSQL & "$[" & mcodAgente & "],"

        sSQL = sSQL & "$[" & mcodEquipamento & "],"

        sSQL = sSQL & "%" & CStr(mtpEpiEpc) & ","

        sSQL = sSQL & "$[" & mdscEpc & "],"

        sSQL = sSQL & "$[" & meficaciaEpc & "],"

        sSQL = sSQL & "$[" & mcaEPI & "],"

        sSQL = sSQL & "$[" & meficaciaEpi & "],"

        sSQL = sSQL & "$[" & mmedProtecao & "],"

        sSQL = sSQL & "$[" & mcondFuncionamento & "],"

        sSQL = sSQL & "$[" & mprazoValidade & "],"

        sSQL = sSQL & "$[" & mperiodicTroca & "],"

        sSQL = sSQL & "$[" & mhigienizacao & "],"
        sSQL = sSQL & "$[" & mmanutencao & "],"
        sSQL = sSQL & "$[" & mChaveAlteracao & "])"

        Else
        ' Only non-key columns are changed. The eight key properties form the WHERE clause, so
        ' changing one of them before Salva makes the update target a different row instead of
        ' renaming this one.
        sSQL = "UPDATE ESO_COND_AMB_TRAB_EPI SET "

        sSQL = sSQL & "cpfTrab =$[" & mcpfTrab & "],"

        sSQL = sSQL & "nisTrab =$[" & mnisTrab & "],"

        sSQL = sSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","

        sSQL = sSQL & "matricula =$[" & mmatricula & "],"

        sSQL = sSQL & "CodGrupoRisco = %" & CStr(mCodGrupoRisco) & ","

        sSQL = sSQL & "CodRisco = %" & CStr(mCodRisco) & ","

        sSQL = sSQL & "tpEpiEpc = %" & CStr(mtpEpiEpc) & ","

        sSQL = sSQL & "dscEpc =$[" & mdscEpc & "],"

        sSQL = sSQL & "eficaciaEpc =$[" & meficaciaEpc & "],"

        sSQL = sSQL & "caEPI =$[" & mcaEPI & "],"

        sSQL = sSQL & "eficaciaEPI =$[" & meficaciaEpi & "],"

        sSQL = sSQL & "medProtecao =$[" & mmedProtecao & "],"

        sSQL = sSQL & "condFuncionamento =$[" & mcondFuncionamento & "],"

        sSQL = sSQL & "prazoValidade =$[" & mprazoValidade & "],"

        sSQL = sSQL & "periodicTroca =$[" & mperiodicTroca & "],"

        sSQL = sSQL & "higienizacao =$[" & mhigienizacao & "],"

        sSQL = sSQL & "manutencao =$[" & mmanutencao & "],"

        sSQL = sSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"


        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao

        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"

        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)

        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"

        sSQL = sSQL & " AND codAgente =$[" & mcodAgente & "]"

        sSQL = sSQL & " AND codEquipamento =$[" & mcodEquipamento & "]"

        End If

        With CR77Lib.oSQL

            If .CR_Traduz(sSQL, False) = True Then

                ' The statement returns no rows, so the result of Execute is not kept.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub

            End If

        End With

        ' Success is set only after Execute returns without raising an error.
        mRetorno = 0

Salva_Fim:

        Exit Sub
        'EXCEPTION
Salva_Err:
        ' The value returned by CR_ExibeErros is compared to vbRetry. On a retry the statement is
        ' rebuilt and executed again; otherwise Retorno becomes 2 and the method exits through
        ' Salva_Fim.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then
            Resume Salva_Exec

        End If
        mRetorno = 2
        Resume Salva_Fim

    End Sub


    ''' <summary>
    ''' Copies the current row of mDset into the fields behind the properties. Called by MontaSet
    ''' and LeProximo, it expects the cursor to be on a valid row, and it sets Retorno to 1 when
    ''' there is none.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo sMoveDados_Err

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        ' Each null column becomes an empty string for text fields or 0 for numeric ones. Example:
        ' a null DataGeracao becomes an empty string, and a later INSERT through Salva writes it
        ' back as NULL.
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodAmbiente").Value) Then
            mCodAmbiente = ""
        Else
            mCodAmbiente = mDset.Fields("CodAmbiente").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodGrupoRisco").Value) Then
            mCodGrupoRisco = 0
        Else
            mCodGrupoRisco = mDset.Fields("CodGrupoRisco").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodRisco").Value) Then
            mCodRisco = 0
        Else
            mCodRisco = mDset.Fields("CodRisco").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("codAgente").Value) Then
            mcodAgente = ""
        Else
            mcodAgente = mDset.Fields("codAgente").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEquipamento").Value) Then
            mcodEquipamento = ""
        Else
            mcodEquipamento = mDset.Fields("CodEquipamento").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("tpEpiEpc").Value) Then
            mtpEpiEpc = 0
        Else
            mtpEpiEpc = mDset.Fields("tpEpiEpc").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("dscEpc").Value) Then
            mdscEpc = ""
        Else
            mdscEpc = mDset.Fields("dscEpc").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eficaciaEpc").Value) Then
            meficaciaEpc = ""
        Else
            meficaciaEpc = mDset.Fields("eficaciaEpc").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("caEPI").Value) Then
            mcaEPI = ""
        Else
            mcaEPI = mDset.Fields("caEPI").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("eficaciaEPI").Value) Then
            meficaciaEpi = ""
        Else
            meficaciaEpi = mDset.Fields("eficaciaEPI").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("medProtecao").Value) Then
            mmedProtecao = ""
        Else
            mmedProtecao = mDset.Fields("medProtecao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("condFuncionamento").Value) Then
            mcondFuncionamento = ""
        Else
            mcondFuncionamento = mDset.Fields("condFuncionamento").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("prazoValidade").Value) Then
            mprazoValidade = ""
        Else
            mprazoValidade = mDset.Fields("prazoValidade").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("periodicTroca").Value) Then
            mperiodicTroca = ""
        Else
            mperiodicTroca = mDset.Fields("periodicTroca").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("higienizacao").Value) Then
            mhigienizacao = ""
        Else
            mhigienizacao = mDset.Fields("higienizacao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("manutencao").Value) Then
            mmanutencao = ""
        Else
            mmanutencao = mDset.Fields("manutencao").Value
        End If

        ' Reaching this line means every column was copied.
        mRetorno = 0

        Exit Sub
        'EXCEPTION

sMoveDados_Err:
        ' A missing column or a value that cannot be converted to its field type lands here and is
        ' reported under the name MoveDados.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub


    Public Property tpEpiEpc() As Short
        Get
            tpEpiEpc = mtpEpiEpc
        End Get
        Set(ByVal Value As Short)
            mtpEpiEpc = Value
        End Set
    End Property


    Public Property dscEpc() As String
        Get
            dscEpc = mdscEpc
        End Get
        Set(ByVal Value As String)
            mdscEpc = Value
        End Set
    End Property


    Public Property eficaciaEpc() As String
        Get
            eficaciaEpc = meficaciaEpc
        End Get
        Set(ByVal Value As String)
            meficaciaEpc = Value
        End Set
    End Property


    ''' <summary>
    ''' Deletes the row matching all eight key properties. It does not require a prior BuscaChave or
    ''' MontaSet, so the key properties must be set correctly before the call. A key that matches no
    ''' row still leaves Retorno at 0.
    ''' </summary>
    Public Sub Exclui()


        On Error GoTo Exclui_Err

        Dim sSQL As String

        sSQL = "DELETE FROM ESO_COND_AMB_TRAB_EPI"

        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao

        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"

        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"

        sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)

        sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"

        sSQL = sSQL & " AND CodAmbiente =$[" & mCodAmbiente & "]"

        sSQL = sSQL & " AND codAgente =$[" & mcodAgente & "]"

        sSQL = sSQL & " AND codEquipamento =$[" & mcodEquipamento & "]"

        With CR77Lib.oSQL

            If .CR_Traduz(sSQL, False) = True Then

                ' As in Salva, the statement is run without keeping any result.
                mCnx.Execute(.CR_SQLGerado, , -1)

            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub

            End If

        End With

        mRetorno = 0

        Exit Sub

Exclui_Err:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2

    End Sub


    ''' <summary>
    ''' Moves mDset to the next row and loads it into the properties. Retorno becomes 1 at the end
    ''' of the cursor or when MontaSet was never called. It is meant to be called in a loop after
    ''' MontaSet in listing mode.
    ''' </summary>
    Public Sub LeProximo()
        On Error Resume Next
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        ' At the end of the cursor, the properties keep the values of the last row loaded.
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub


    ''' <summary>
    ''' Releases the cursor and drops the reference to the connection. The connection object itself
    ''' belongs to the caller and is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub


    ''' <summary>
    ''' Sets the starting state: text fields are empty strings, numeric fields stay at 0,
    ''' DataGeracao stays Nothing, and neither a connection nor a cursor exists yet.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mChaveExiste = False
        mBuscaChave = False

        mCnx = Nothing
        mDset = Nothing
        ' The -1 value makes MontaSet and BuscaChave refuse to run until BDClasse is assigned.
        mTipoBanco = -1

        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mchvIdentificacao = ""
        mmatricula = ""
        mCodAmbiente = ""
        mcodAgente = ""
        mcodEquipamento = ""
        mdscEpc = ""
        meficaciaEpc = ""
        mcaEPI = ""
        meficaciaEpi = ""
        mmedProtecao = ""
        mcondFuncionamento = ""
        mprazoValidade = ""
        mperiodicTroca = ""
        mhigienizacao = ""
        mChaveAlteracao = ""
        mmanutencao = ""

        Class_Initialize_VB6()
    End Sub

#Region "IDisposable Support"
    ''' <summary>
    ''' Runs the same cleanup as Class_Terminate_VB6, releasing mDset and the connection reference.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The cleanup runs whatever the value of disposing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#End Region

End Class
