' Loads, inserts, updates and deletes schedule rows in CPA_HORARIO and their per-cycle,
' per-weekday shift rows in CPA_HORARIO_JORNADA, and reads group data and calendar days from the
' RGL_ tables. It also offers pure conversions between clock text, minutes and H,MM decimal
' values. A caller must first pass an open ADODB connection through BDConexao and set BDClasse;
' until then most data methods raise 1002 or 1020. Each query is written with placeholder markers
' and passed to oSQL.CR_Traduz, and the text it leaves in CR_SQLGerado is executed on that
' connection. Carrega fills the collection read through Horarios, Item and Contador. Carrega and
' BuscaCalendario report their errors through oErr themselves, while the other data methods let
' errors reach the caller.
Imports ADODB
Imports VBLibrary
Imports CR77Lib
Imports CR77LibLogin
Imports VB = Microsoft.VisualBasic

Friend Class o77CadHorario
    Implements IDisposable

    Const ctObj As String = "o77CadHorario:"

    ''' <summary>
    ''' Passed as the fourth argument of every Err.Raise in this class, which is the HelpFile slot,
    ''' so the value arrives in Err.HelpFile for whoever catches the error.
    ''' </summary>
    Const ctErr As String = "MITADEX"

    ''' <summary>
    ''' Set to 15 when Inclui finds the key already present and to 45 when Edita does not find it,
    ''' just before the matching Err.Raise; nothing else here writes it.
    ''' </summary>
    Dim mCodErro As Integer

    Dim mDescErro As String = ""

    Dim mTipoErro As Short

    ''' <summary>
    ''' Caller's ADODB connection, held by reference; every query and command in this class runs on
    ''' it. While it is Nothing, the checked methods raise 1002.
    ''' </summary>
    Dim mCnx As Connection = Nothing

    ''' <summary>
    ''' Recordset used only inside Carrega; both the normal path and the error path set it back to
    ''' Nothing.
    ''' </summary>
    Dim mDset As Recordset = Nothing

    ''' <summary>
    ''' Result of the last Carrega: a 1-based VB Collection of o77Horario in query order. Carrega
    ''' drops it first and creates it again only when at least one row comes back, so after a load
    ''' with no rows it is Nothing.
    ''' </summary>
    Dim mHorarios As Collection

    '-->Variáveis para armazenamento SET
    Dim mOrdemSet As Short
    ''' <summary>
    ''' -1 means BDClasse has not been set, and the checked data methods raise 1020 while it stays
    ''' -1. Only this sentinel is tested; the stored number does not steer any SQL here.
    ''' </summary>
    Dim mTipoBanco As Short = -1
    '<--Variáveis para armazenamento SET



    '-------------------------------------------------------------------------------
    '                           PROPRIEDADES
    '-------------------------------------------------------------------------------

    '-> BDConexão
    Public Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get

        Set(Value As Connection)
            ' The new Connection is replaced at once by Value, so mCnx ends up as the caller's own
            ' object, and closing or reopening it outside affects every method here.
            mCnx = New Connection
            mCnx = Value
        End Set

    End Property

    '********************************************************************************
    '-> BDClasse
    Public WriteOnly Property BDClasse() As Short
        Set(Value As Short)
            ' Any value other than -1 unlocks the data methods; the number itself is not read
            ' anywhere else in this class.
            mTipoBanco = Value
        End Set
    End Property

    '********************************************************************************
    '-> OrdemSet
    Public WriteOnly Property OrdemSet() As Short
        Set(Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    '--> Objeto Items
    '-> Horarios
    Public ReadOnly Property Horarios() As Collection
        Get
            Horarios = mHorarios
        End Get
    End Property

    '-> Horarios::Item
    Default Public ReadOnly Property Item(pIndice As Short) As o77Horario
        Get
            ' VB Collection indexing starts at 1, so valid indices run from 1 to Contador. This
            ' reads mHorarios directly, so it needs a Carrega that returned rows.
            Item = mHorarios.Item(pIndice)
        End Get
    End Property

    Public ReadOnly Property Contador() As Short
        Get
            ' Counts mHorarios, which exists only after a Carrega that found rows.
            Contador = mHorarios.Count
        End Get
    End Property
    '<-- Objeto Items

    '-------------------------------------------------------------------------------
    '                           METODOS
    '-------------------------------------------------------------------------------

    Public Sub Carrega(pCodEmpHorar As String, pCodHorario As String, Optional pTipoCiclo As String = "")
        ' Every error in this sub, including the 1002, 1020 and 1019 raised below, jumps to L1.
        ' There it is shown through oErr.CR_ExibeErros and execution resumes at L0, so the caller
        ' never receives an exception and must inspect Horarios instead.
        On Error GoTo L1

        Dim lHorario As o77Horario
        Dim lsSQL As String = ""

        ' Codes raised throughout the class: 1002 for a missing connection, 1020 for BDClasse not
        ' yet set, and 1019 when CR_Traduz rejects the SQL, with its message and the generated
        ' text as description.
        If mCnx Is Nothing Then
            Call Err.Raise(1002, "o77CadHorario:Carrega",, ctErr)
        End If

        If mTipoBanco = -1 Then
            Call Err.Raise(1020, "o77CadHorario:Carrega",, ctErr)
        End If

        mDset = Nothing
        mDset = New Recordset

        ' Dropping the old collection first means a failed or empty load leaves no items from an
        ' earlier call.
        If mHorarios IsNot Nothing Then
            mHorarios = Nothing
        End If

        Err.Clear()

        ' HDescricao aliases RH.Descricao so it can be told apart from GH.Descricao, which is read
        ' below as the group description. The joins keep only schedules that exist in RGL_HORARIO
        ' and whose group exists in RGL_GRUPO_HORARIO for the same company.
        lsSQL = "SELECT H.*,RH.CodGrupo,RH.Descricao as HDescricao,GH.Descricao "
        lsSQL = lsSQL & " FROM CPA_HORARIO H,RGL_HORARIO RH,RGL_GRUPO_HORARIO GH"
        lsSQL = lsSQL & " WHERE H.CodEmpHorario=RH.CodEmpresa"
        lsSQL = lsSQL & " AND H.CodEmpHorario=GH.CodEmpresa"
        lsSQL = lsSQL & " AND H.CodHorario=RH.CodHorario"
        lsSQL = lsSQL & " AND RH.CodGrupo=GH.CodGrupo"

        ' This query quotes its text values itself, doubling any apostrophe so ab'c becomes ab''c,
        ' instead of using the $[ ] markers seen in the other methods.
        lsSQL = lsSQL & " AND H.CodEmpHorario='" & Replace(pCodEmpHorar, "'", "''") & "'"
        ' Only schedules whose Habilitado is 0 or null are loaded.
        lsSQL = lsSQL & " AND (RH.Habilitado = 0 OR RH.Habilitado Is Null)"

        ' An empty pCodHorario loads every schedule of the company.
        If pCodHorario <> "" Then
            lsSQL = lsSQL & " AND H.CodHorario= '" & Replace(pCodHorario, "'", "''") & "'"
        End If

        ' Both "" and "6" skip the cycle filter. Any other text goes through Val and CLng, so "3"
        ' adds TipoCiclo = 3, and non-numeric text such as "x" becomes TipoCiclo = 0.
        If (pTipoCiclo <> "6") And (pTipoCiclo <> "") Then
            lsSQL = lsSQL & " AND H.TipoCiclo = " & CLng(Val(pTipoCiclo))
        End If

        ' When codes are numeric, the ordering converts CodHorario to a number so "10" sorts after
        ' "9". Each HSIS.BDClasse value gets its own SQL conversion function, and a value outside
        ' 0 to 4 appends no ORDER BY at all. This branch reads HSIS.BDClasse, not mTipoBanco.
        If oModObj.CR_f76CodHorarioNumerico() Then
            If HSIS.BDClasse = 0 Then
                lsSQL = lsSQL & " ORDER BY Val(H.CodHorario) ASC"
            ElseIf HSIS.BDClasse = 1 Then
                lsSQL = lsSQL & " ORDER BY TO_NUMBER(H.CodHorario) ASC"
            ElseIf HSIS.BDClasse = 2 Or HSIS.BDClasse = 3 Or HSIS.BDClasse = 4 Then
                lsSQL = lsSQL & " ORDER BY Cast(H.CodHorario as int) ASC"
            End If
        Else
            ' Plain text ordering puts "10" before "9".
            lsSQL = lsSQL & " ORDER BY H.CodHorario "
        End If

        With oSQL
            ' CR_Traduz is called with True here and with False in every other method of this
            ' class.
            If .CR_Traduz(lsSQL, True) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call Err.Raise(1019, "o77CadHorario:Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        If Not mDset.EOF Then
            mHorarios = New Collection

            Do While Not mDset.EOF
                lHorario = New o77Horario
                ' Null guards by concatenation: "" & value turns a null into an empty string. 0 &
                ' value turns a null into "0" and a stored 480 into "0480", which yields 480 when
                ' assigned to a numeric property.
                lHorario.CodEmpHorario = "" & mDset.Fields("CodEmpHorario").Value
                lHorario.CodHorario = "" & mDset.Fields("CodHorario").Value
                lHorario.TurnoUnico = 0 & mDset.Fields("TurnoUnico").Value
                lHorario.CHDiaria = 0 & mDset.Fields("CHDiaria").Value
                lHorario.RepousoSemanal = 0 & mDset.Fields("RepousoSemanal").Value
                lHorario.TipoCiclo = 0 & mDset.Fields("TipoCiclo").Value
                lHorario.DiaSemanaInicioCiclo = 0 & mDset.Fields("DiaSemanaInicioCiclo").Value
                lHorario.Compensatoria = 0 & mDset.Fields("Compensatoria").Value
                lHorario.CodigoCJEF = 0 & mDset.Fields("CodigoCJEF").Value
                lHorario.IntervPreAssinalado = 0 & mDset.Fields("IntervPreAssinalado").Value
                lHorario.Interjornada = 0 & mDset.Fields("Interjornada").Value
                lHorario.CodGrupo = "" & mDset.Fields("CodGrupo").Value
                ' HDescricao is the schedule description aliased in the SELECT; the unaliased
                ' Descricao read two lines down is the group's.
                lHorario.DescrHorario = "" & mDset.Fields("HDescricao").Value
                lHorario.DescrGrupo = "" & mDset.Fields("Descricao").Value
                lHorario.ValorDSR = 0 & mDset.Fields("ValorDSR").Value
                lHorario.IntervaloAdicional = 0 & mDset.Fields("IntervaloAdicional").Value
                lHorario.DescontaIntervaloTunico = 0 & mDset.Fields("DescontaIntervaloTunico").Value
                lHorario.MudaFlexFixo = 0 & mDset.Fields("MudaFlexFixo").Value

                ' Add is called without a key, so duplicates are not rejected and items are
                ' reached only by position.
                mHorarios.Add(lHorario)
                mDset.MoveNext()
            Loop
        End If

        ' The recordset is closed on the normal path only; the L0 block just drops the reference.
        mDset.Close()
        mDset = Nothing

L0:
        mDset = Nothing
        Exit Sub
L1:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Carrega.", 0)
        ' Resume L0 clears the error and lets the sub end normally after the message is shown.
        Resume L0
    End Sub

    '********************************************************************************
    '   Finalidade: Converte a percetagem de horas extras em fração de minuto
    '        Input: double com percentual de horas extras
    '       Output: string com hora extra convertida
    '********************************************************************************
    Public Function ConvertePercHE(pPerc As Double) As String
        Dim lCont As String = ""
        Dim lCont2 As String = ""
        Dim lsConv As String

        ' Zero maps straight to "0000"; any other value yields three integer digits followed by
        ' one digit of tenths.
        If pPerc = 0 Then
            lsConv = "0000"
        Else
           ' Fix drops the fraction toward zero and the result is kept as text, e.g. 50.5 gives
           ' "50".
           lCont = Fix(pPerc)
           ' Subtracting in Decimal takes the tenths from decimal arithmetic: 50.5 gives (50.5 -
           ' 50) * 10 = 5, and 7.25 gives 2.5, of which only the first character "2" is used
           ' below.
           lCont2 = (CDec(pPerc) - CDec(lCont)) * 10
           ' Only the last three integer digits are kept, so 1234.5 uses "234".
           If VB6Methods.Len6(lCont) > 3 Then
              lCont = Right(lCont, 3)
           End If
           ' Left-pads the integer part with zeros to three digits and appends the tenths digit:
           ' 50.5 becomes "050" & "5" = "0505", 7.25 becomes "007" & "2" = "0072", and a whole 50
           ' becomes "0500".
           lsConv = VB6Methods.String6(3 - VB6Methods.Len6(lCont), "0") & lCont & Left(lCont2, 1)
        End If

        Return (lsConv)
    End Function

    '********************************************************************************
    '   Finalidade: Insere novo horario na tabela de horarios
    '********************************************************************************
    Public Sub Inclui(pObjeto As o77Horario)
        Dim lsSQL As String = ""

        ' This sub has no On Error handler, so 1002, 1020, 15, 1019 and database errors all reach
        ' the caller.
        If mCnx Is Nothing Then
            Call Err.Raise(1002, "o77CadHorario:Inclui",, ctErr)
        End If

        If mTipoBanco = -1 Then
            Call Err.Raise(1020, "o77CadHorario:Inclui",, ctErr)
        End If

        ' A duplicate key raises 15 before any SQL is sent; BuscaChave repeats the connection
        ' checks and queries the same connection.
        If BuscaChave(pObjeto.CodEmpHorario, pObjeto.CodHorario) Then
            mCodErro = 15
            Call Err.Raise(mCodErro, "o77CadHorario:Inclui",, ctErr)
        End If

        ' The column list and the value list must stay aligned item by item; Interjornada comes
        ' before IntervPreAssinalado in both. Text values go inside $[ ], integers follow %, and
        ' ValorDSR follows #, all resolved by CR_Traduz.
        lsSQL = "INSERT INTO CPA_HORARIO("
        lsSQL = lsSQL & "CodEmpHorario,"
        lsSQL = lsSQL & "CodHorario,"
        lsSQL = lsSQL & "TurnoUnico,"
        lsSQL = lsSQL & "CHDiaria,"
        lsSQL = lsSQL & "RepousoSemanal,"
        lsSQL = lsSQL & "TipoCiclo,"
        lsSQL = lsSQL & "DiaSemanaInicioCiclo,"
        lsSQL = lsSQL & "Compensatoria,"
        lsSQL = lsSQL & "CodigoCJEF,"
        lsSQL = lsSQL & "Interjornada,"
        lsSQL = lsSQL & "IntervPreAssinalado,"
        lsSQL = lsSQL & "ValorDSR,"
        lsSQL = lsSQL & "IntervaloAdicional,"
        lsSQL = lsSQL & "DescontaIntervaloTunico,"
        lsSQL = lsSQL & "MudaFlexFixo)"

        lsSQL = lsSQL & " VALUES ("
        With pObjeto
            lsSQL = lsSQL & "$[" & .CodEmpHorario & "],"
            lsSQL = lsSQL & "$[" & .CodHorario & "],"
            lsSQL = lsSQL & "%" & CStr(.TurnoUnico) & ","
            lsSQL = lsSQL & "%" & CStr(.CHDiaria) & ","
            lsSQL = lsSQL & "%" & CStr(.RepousoSemanal) & ","
            lsSQL = lsSQL & "%" & CStr(.TipoCiclo) & ","
            lsSQL = lsSQL & "%" & CStr(.DiaSemanaInicioCiclo) & ","
            lsSQL = lsSQL & "%" & CStr(.Compensatoria) & ","
            lsSQL = lsSQL & "%" & CStr(.CodigoCJEF) & ","
            lsSQL = lsSQL & "%" & CStr(.Interjornada) & ","
            lsSQL = lsSQL & "%" & CStr(.IntervPreAssinalado) & ","
            lsSQL = lsSQL & "#" & CStr(.ValorDSR) & ","
            lsSQL = lsSQL & "%" & .IntervaloAdicional & ","
            lsSQL = lsSQL & "%" & .DescontaIntervaloTunico & ","
            lsSQL = lsSQL & "%" & CStr(.MudaFlexFixo) & ")"
        End With

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                ' Runs the translated INSERT as a command; no recordset is kept.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call Err.Raise(1019, "o77CadHorario:Inclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
    End Sub

    '********************************************************************************
    '   Finalidade: Edita a tabela de horario
    '********************************************************************************
    Public Sub Edita(pObjeto As o77Horario)
        Dim lsSQL As String = ""

        ' As in Inclui, there is no handler here, so every raised or database error reaches the
        ' caller.
        If mCnx Is Nothing Then
            Call Err.Raise(1002, "o77CadHorario:Edita",, ctErr)
        End If

        If mTipoBanco = -1 Then
            Call Err.Raise(1020, "o77CadHorario:Edita",, ctErr)
        End If

        ' Edita only changes an existing row and raises 45 when the key is missing, before any
        ' UPDATE is built.
        If Not BuscaChave(pObjeto.CodEmpHorario, pObjeto.CodHorario) Then
            mCodErro = 45
            Call Err.Raise(mCodErro, "o77CadHorario:Edita",, ctErr)
        End If

        ' CodEmpHorario and CodHorario appear only in the WHERE clause, so they cannot be changed
        ' through Edita. A pObjeto carrying a different key targets a different row, and that row
        ' must pass the BuscaChave check above.
        With pObjeto
            lsSQL = "UPDATE CPA_HORARIO SET "
            lsSQL = lsSQL & "TurnoUnico = %" & CStr(.TurnoUnico) & ","
            lsSQL = lsSQL & "CHDiaria = %" & CStr(.CHDiaria) & ","
            lsSQL = lsSQL & "RepousoSemanal =%" & CStr(.RepousoSemanal) & ","
            lsSQL = lsSQL & "TipoCiclo =%" & CStr(.TipoCiclo) & ","
            lsSQL = lsSQL & "DiaSemanaInicioCiclo =%" & CStr(.DiaSemanaInicioCiclo) & ","
            lsSQL = lsSQL & "Compensatoria =%" & CStr(.Compensatoria) & ","
            lsSQL = lsSQL & "CodigoCJEF =" & "%" & CStr(.CodigoCJEF) & ","
            lsSQL = lsSQL & "IntervPreAssinalado =" & "%" & CStr(.IntervPreAssinalado) & ","
            lsSQL = lsSQL & "Interjornada =%" & CStr(.Interjornada) & ","
            ' ValorDSR uses the # marker here as in Inclui, while every other numeric column uses
            ' %.
            lsSQL = lsSQL & "ValorDSR =" & "#" & CStr(.ValorDSR) & ","
            lsSQL = lsSQL & "IntervaloAdicional =" & "%" & CStr(.IntervaloAdicional) & ","
            lsSQL = lsSQL & "DescontaIntervaloTunico =" & "%" & CStr(.DescontaIntervaloTunico) & ","
            lsSQL = lsSQL & "MudaFlexFixo =" & "%" & CStr(.MudaFlexFixo)
            lsSQL = lsSQL & " WHERE CodEmpHorario =$[" & .CodEmpHorario & "]"
            lsSQL = lsSQL & " AND CodHorario =$[" & .CodHorario & "]"
        End With

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call Err.Raise(1019, "o77CadHorario:Edita", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
    End Sub

    '********************************************************************************
    '   Finalidade: Procura por chave, tendo como paramêtro o conjunto de valor que a compoe
    '        Input: Códigos da empresa e do horario
    '       Output: Valor logico
    '********************************************************************************
    Private Function BuscaChave(pCodEmp As String, pCodHorario As String) As Boolean
        Dim lsSQL As String = ""
        Dim lDset As Recordset

        If mCnx Is Nothing Then
            Call Err.Raise(1002, "o77CadHorario:BuscaChave",, ctErr)
        End If

        If mTipoBanco = -1 Then
            Call Err.Raise(1020, "o77CadHorario:BuscaChave",, ctErr)
        End If

        ' SELECT * serves only as an existence test on the two-column key.
        lsSQL = "SELECT * FROM CPA_HORARIO"
        lsSQL = lsSQL & " WHERE CodEmpHorario =$[" & pCodEmp & "]"
        lsSQL = lsSQL & " AND CodHorario =$[" & pCodHorario & "]"

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                lDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call Err.Raise(1019, "o77CadHorario:BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        ' True when at least one row matches, False otherwise; the recordset is closed before
        ' returning either way.
        If lDset.EOF Then
            BuscaChave = False
        Else
            BuscaChave = True
        End If

        lDset.Close()
        lDset = Nothing
    End Function

    '********************************************************************************
    '   Finalidade: Exclui o horario
    '********************************************************************************
    Public Sub Exclui(pObjeto As o77Horario)
        Dim lsSQL As String = ""

        If mCnx Is Nothing Then
            Call Err.Raise(1002, "o77CadHorario:Exclui",, ctErr)
        End If

        If mTipoBanco = -1 Then
            Call Err.Raise(1020, "o77CadHorario:Exclui",, ctErr)
        End If

        ' The schedule row is deleted first and ExcluiJornadas then deletes its shift rows. The
        ' two statements run separately on mCnx, so if the second raises, the first has already
        ' been executed unless the caller holds a transaction. A key that does not exist is not
        ' checked and changes nothing.
        With pObjeto
            lsSQL = "DELETE FROM CPA_HORARIO "
            lsSQL = lsSQL & "WHERE CodEmpHorario =$[" & .CodEmpHorario & "]"
            lsSQL = lsSQL & " AND CodHorario =$[" & .CodHorario & "]"
        End With

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call Err.Raise(1019, "o77CadHorario:Exclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        ' Reached only when the DELETE above succeeded, since any raise leaves the sub first.
        Call ExcluiJornadas(pObjeto.CodEmpHorario, pObjeto.CodHorario)
    End Sub

    '********************************************************************************
    '   Finalidade: Recupera o horario base
    '********************************************************************************
    Public Function BuscaHorarioBase(pCodEmp As String, pCodHorario As String) As o77GrupoHorario
        Dim lsSQL As String = ""
        Dim ldSet As Recordset

        If mCnx Is Nothing Then
            Call Err.Raise(1002, "o77CadHorario:BuscaHorarioBase",, ctErr)
        End If

        If mTipoBanco = -1 Then
            Call Err.Raise(1020, "o77CadHorario:BuscaHorarioBase",, ctErr)
        End If

        ' A new o77GrupoHorario is always returned; its fields keep their defaults when no
        ' RGL_HORARIO row matches.
        BuscaHorarioBase = New o77GrupoHorario

        lsSQL = "SELECT * FROM RGL_HORARIO H, RGL_GRUPO_HORARIO GH"
        lsSQL = lsSQL & " WHERE H.CodEmpresa = GH.CodEmpresa"
        lsSQL = lsSQL & " AND H.CodGrupo = GH.CodGrupo"
        lsSQL = lsSQL & " AND H.CodEmpresa =$[" & pCodEmp & "]"
        lsSQL = lsSQL & " AND H.CodHorario =$[" & pCodHorario & "]"

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                ldSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call Err.Raise(1019, "o77CadHorario:BuscaHorarioBase", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        ' Only the first matching row is read, giving the group code, description and monthly,
        ' weekly and daily workload values.
        If Not ldSet.EOF Then
            BuscaHorarioBase.CodGrupo = ldSet.Fields("CodGrupo").Value
            BuscaHorarioBase.Descricao = "" & ldSet.Fields("Descricao").Value
            BuscaHorarioBase.CHMensal = 0 & ldSet.Fields("CHMensal").Value
            BuscaHorarioBase.CHSemanal = 0 & ldSet.Fields("CHSemanal").Value
            BuscaHorarioBase.CHDiaria = 0 & ldSet.Fields("CHDiaria").Value
        End If

        ldSet.Close()
        ldSet = Nothing
    End Function

    '********************************************************************************
    '   Finalidade: Recupera a situação no calendario de data base
    '********************************************************************************
    Public Function DiaCalendario(pCodEmp As String, pCodGrupo As String, pData As String) As Short
        Dim lsSQL As String = ""
        Dim ldSet As Recordset

        ' 0 is the result when no calendar row exists for the given company, group and day.
        DiaCalendario = 0

        If mCnx Is Nothing Then
            Call Err.Raise(1002, "o77CadHorario:DiaCalendario",, ctErr)
        End If

        If mTipoBanco = -1 Then
            Call Err.Raise(1020, "o77CadHorario:DiaCalendario",, ctErr)
        End If

        ' pData is appended after the @ marker exactly as given, so its format must be one
        ' CR_Traduz accepts.
        lsSQL = "SELECT * FROM RGL_HORARIO_CALENDARIO WHERE CodEmpresa =$[" & pCodEmp & "] AND CodGrupo =$[" & pCodGrupo & "] AND Dia = @" & pData

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                ldSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call Err.Raise(1019, "o77CadHorario:DiaCalendario", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        If Not ldSet.EOF Then
            ' The 0 & guard makes a null TipoOcorrencia read as 0, the same as a missing day.
            DiaCalendario = 0 & ldSet.Fields("TipoOcorrencia").Value
        End If

        ldSet.Close()
        ldSet = Nothing
    End Function

    '********************************************************************************
    '   Finalidade: Próximo código cjef
    '********************************************************************************
    Public Function ProximoCJEF() As Short
        Dim lsSQL As String = ""

        Dim lDset As Recordset

        If mCnx Is Nothing Then
            Call Err.Raise(1002, "o77CadHorario:ProximoCJEF",, ctErr)
        End If

        If mTipoBanco = -1 Then
            Call Err.Raise(1020, "o77CadHorario:ProximoCJEF",, ctErr)
        End If

        ' -1 remains only if the aggregate query returns no row at all.
        ProximoCJEF = -1

        ' MAX runs over the whole CPA_HORARIO table with no company filter, so the result is one
        ' above the highest code of any company; e.g. a highest CodigoCJEF of 41 yields 42.
        lsSQL = "SELECT MAX(CodigoCJEF) as M FROM CPA_HORARIO"

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                lDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call Err.Raise(1019, "o77CadHorario:ProximoCJEF", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        If Not lDset.EOF Then
            ' MAX over an empty table, or over only null codes, returns a row holding null, which
            ' gives 1.
            If IsDBNull(lDset.Fields("m").Value) Then
                ProximoCJEF = 1
            Else
                ' The field is looked up as "m" while the alias is M; ADO matches field names
                ' regardless of case.
                ProximoCJEF = lDset.Fields("m").Value + 1
            End If          'If IsDBNull(lDset!m)
        End If              'If Not lDset.Eof

        lDset.Close()
        lDset = Nothing
    End Function

    '******************************************************************************************************
    '   Objetivo: Recupera o horario da empresa
    '******************************************************************************************************
    Public Function BuscaHorario(pCodEmpresa As String, pCodHorario As String) As o77Horario
        ' A new o77Horario is returned whatever the query finds; it stays empty when nothing
        ' matches.
        Dim lHorario As New o77Horario
        ' No connection or BDClasse checks run here and there is no error handler, so a missing
        ' connection fails at Execute and reaches the caller.
        Dim lsSQL As String
        Dim lSet As Recordset

        ' pCodEmpresa is mapped through EMPRESA_DESCRITOR from dcrCodEmpresa to dcrCodEmpHorar, so
        ' a schedule stored under the company named by dcrCodEmpHorar is found for the company
        ' passed in.
        lsSQL = "SELECT J.*,H.CodGrupo FROM CPA_HORARIO J,RGL_HORARIO H,EMPRESA_DESCRITOR ED WHERE H.CodEmpresa=J.CodEmpHorario AND J.CodEmpHorario=ED.dcrCodEmpHorar AND J.CodHorario=H.CodHorario AND ED.dcrCodEmpresa = $[" & pCodEmpresa & "] AND J.CodHorario = $[" & pCodHorario & "]"

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                lSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
               Call Err.Raise(1019, "o77CadHorario:MontaJornada", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        If Not lSet.EOF Then
            lHorario.CodEmpHorario = "" & lSet.Fields("CodEmpHorario").Value
            lHorario.CodGrupo = "" & lSet.Fields("CodGrupo").Value
            ' CodHorario comes from the parameter, while CodEmpHorario comes from the row and can
            ' differ from pCodEmpresa.
            lHorario.CodHorario = pCodHorario
            lHorario.CodigoCJEF = 0 & lSet.Fields("CodigoCJEF").Value
            lHorario.CHDiaria = 0 & lSet.Fields("CHDiaria").Value
            lHorario.Compensatoria = 0 & lSet.Fields("Compensatoria").Value
            lHorario.TipoCiclo = lSet.Fields("TipoCiclo").Value
            lHorario.DiaSemanaInicioCiclo = lSet.Fields("DiaSemanaInicioCiclo").Value
            lHorario.TurnoUnico = 0 & lSet.Fields("TurnoUnico").Value
            lHorario.IntervPreAssinalado = 0 & lSet.Fields("IntervPreAssinalado").Value
            lHorario.Interjornada = 0 & lSet.Fields("Interjornada").Value
            lHorario.RepousoSemanal = 0 & lSet.Fields("RepousoSemanal").Value
            lHorario.ValorDSR = 0 & lSet.Fields("ValorDSR").Value
            lHorario.IntervaloAdicional = 0 & lSet.Fields("IntervaloAdicional").Value
            lHorario.DescontaIntervaloTunico = 0 & lSet.Fields("DescontaIntervaloTunico").Value
            lHorario.MudaFlexFixo = 0 & lSet.Fields("MudaFlexFixo").Value
        End If

        lSet.Close()
        lSet = Nothing

        BuscaHorario = lHorario
    End Function

    '********************************************************************************
    '   Finalidade: Inclui ou edita um ciclo de jornada do horario
    '        Input: emp,ciclo da jornada
    '       Output: Sem retorno
    '********************************************************************************
    Public Sub EditaJornada(pCodEmpHorar As String, pCiclo As o77HorarioJornada)
        Dim lSet As Recordset
        Dim lsSQL As String = ""

        If mCnx Is Nothing Then
            Call Err.Raise(1002, "o77CadHorario:EditaJornada",, ctErr)
        End If

        If mTipoBanco = -1 Then
            Call Err.Raise(1020, "o77CadHorario:EditaJornada",, ctErr)
        End If

        ' Looks for the row keyed by company, schedule, cycle and weekday. None found means
        ' INSERT, otherwise UPDATE of every non-key column, so the call inserts or overwrites one
        ' day of one cycle.
        lsSQL = "SELECT * FROM CPA_HORARIO_JORNADA"
        lsSQL = lsSQL & " WHERE CodEmpHorario =$[" & pCodEmpHorar & "]"
        lsSQL = lsSQL & " AND CodHorario =$[" & pCiclo.CodHorario & "]"
        ' Ciclo and DiaSemana follow the % marker; these four values form the row key in both
        ' branches below.
        lsSQL = lsSQL & " AND Ciclo =%" & CStr(pCiclo.Ciclo)
        lsSQL = lsSQL & " AND DiaSemana =%" & CStr(pCiclo.DiaSemana)

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                lSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call Err.Raise(1019, "o77CadHorario:EditaJornada", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        If lSet.EOF Then
            ' The column list and the value list must stay aligned item by item, and T1/T2 on
            ' pCiclo map to the Turno1/Turno2 columns.
            lsSQL = "INSERT INTO CPA_HORARIO_JORNADA("
            lsSQL = lsSQL & "CodEmpHorario,"
            lsSQL = lsSQL & "CodHorario,"
            lsSQL = lsSQL & "Ciclo,"
            lsSQL = lsSQL & "DiaSemana,"
            lsSQL = lsSQL & "Turno1Inicio,"
            lsSQL = lsSQL & "Turno1Fim,"
            lsSQL = lsSQL & "Turno2Inicio,"
            lsSQL = lsSQL & "Turno2Fim,"
            lsSQL = lsSQL & "Folga,"
            lsSQL = lsSQL & "DispensaCalendario,"
            lsSQL = lsSQL & "Interv1Ini,"
            lsSQL = lsSQL & "Interv1fim,"
            lsSQL = lsSQL & "Interv2Ini,"
            lsSQL = lsSQL & "Interv2fim,"
            lsSQL = lsSQL & "DurInterv1,"
            lsSQL = lsSQL & "DurInterv2,"
            lsSQL = lsSQL & "TipoIntervalo1,"
            lsSQL = lsSQL & "TipoIntervalo2,"
            lsSQL = lsSQL & "TUHorasTrab,"
            lsSQL = lsSQL & "TUInterv)"

            lsSQL = lsSQL & " VALUES ("
            With pCiclo
                ' The company code comes from pCodEmpHorar, not from pCiclo, both here and in the
                ' WHERE of the update.
                lsSQL = lsSQL & "$[" & pCodEmpHorar & "],"
                lsSQL = lsSQL & "$[" & .CodHorario & "],"
                lsSQL = lsSQL & "%" & CStr(.Ciclo) & ","
                lsSQL = lsSQL & "%" & CStr(.DiaSemana) & ","
                lsSQL = lsSQL & "%" & CStr(.T1Inicio) & ","
                lsSQL = lsSQL & "%" & CStr(.T1Fim) & ","
                lsSQL = lsSQL & "%" & CStr(.T2Inicio) & ","
                lsSQL = lsSQL & "%" & CStr(.T2Fim) & ","
                lsSQL = lsSQL & "%" & CStr(.Folga) & ","
                lsSQL = lsSQL & "%" & CStr(.DispensaCalendario) & ","
                lsSQL = lsSQL & "%" & CStr(.Interv1Ini) & ","
                lsSQL = lsSQL & "%" & CStr(.Interv1fim) & ","
                lsSQL = lsSQL & "%" & CStr(.Interv2Ini) & ","
                lsSQL = lsSQL & "%" & CStr(.Interv2fim) & ","
                lsSQL = lsSQL & "%" & CStr(.DurInterv1) & ","
                lsSQL = lsSQL & "%" & CStr(.DurInterv2) & ","
                lsSQL = lsSQL & "%" & CStr(.TipoIntervalo1) & ","
                lsSQL = lsSQL & "%" & CStr(.TipoIntervalo2) & ","
                lsSQL = lsSQL & "%" & CStr(.TUHorasTrab) & ","
                lsSQL = lsSQL & "%" & CStr(.TUInterv) & ")"
            End With
        Else
            With pCiclo
                lsSQL = "UPDATE CPA_HORARIO_JORNADA SET "
                lsSQL = lsSQL & "Turno1Inicio = %" & CStr(.T1Inicio) & ","
                lsSQL = lsSQL & "Turno1Fim = %" & CStr(.T1Fim) & ","
                lsSQL = lsSQL & "Turno2Inicio = %" & CStr(.T2Inicio) & ","
                lsSQL = lsSQL & "Turno2Fim = %" & CStr(.T2Fim) & ","
                lsSQL = lsSQL & "Folga =%" & CStr(.Folga) & ","
                lsSQL = lsSQL & "DispensaCalendario = %" & CStr(.DispensaCalendario) & ","
                lsSQL = lsSQL & "Interv1Ini = %" & CStr(.Interv1Ini) & ","
                lsSQL = lsSQL & "Interv1fim = %" & CStr(.Interv1fim) & ","
                lsSQL = lsSQL & "Interv2Ini = %" & CStr(.Interv2Ini) & ","
                lsSQL = lsSQL & "Interv2fim = %" & CStr(.Interv2fim) & ","
                lsSQL = lsSQL & "DurInterv1 = %" & CStr(.DurInterv1) & ","
                lsSQL = lsSQL & "DurInterv2 = %" & CStr(.DurInterv2) & ","
                lsSQL = lsSQL & "TipoIntervalo1 = %" & CStr(.TipoIntervalo1) & ","
                lsSQL = lsSQL & "TipoIntervalo2 = %" & CStr(.TipoIntervalo2) & ","
                lsSQL = lsSQL & "TUHorasTrab = %" & CStr(.TUHorasTrab) & ","
                lsSQL = lsSQL & "TUInterv = %" & CStr(.TUInterv)
                lsSQL = lsSQL & " WHERE CodEmpHorario =$[" & pCodEmpHorar & "]"
                lsSQL = lsSQL & " AND CodHorario =$[" & .CodHorario & "]"
                lsSQL = lsSQL & " AND Ciclo =%" & CStr(.Ciclo)
                lsSQL = lsSQL & " AND DiaSemana =%" & CStr(.DiaSemana)
            End With
        End If

        With oSQL
            ' Either the INSERT or the UPDATE built above goes through the same
            ' translate-and-execute step.
            If .CR_Traduz(lsSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call Err.Raise(1019, "o77CadHorario:EditaJornada", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        ' The lookup recordset stays open across the write and is closed only after it succeeds.
        lSet.Close()
        lSet = Nothing
    End Sub

    ' ********************************************************************************************
    ' Objetivo: Recupera as jornadas do horário
    ' ********************************************************************************************
    Public Function GetJornadas(pCodEmpresa As String, pCodHorario As String) As Collection
        ' The collection is created up front, so no matching rows give an empty Collection rather
        ' than Nothing.
        Dim lcRetorno As New Collection
        Dim lCiclos As o77HorarioJornada
        Dim lsSQL As String = ""
        Dim lSet As Recordset

        If mCnx Is Nothing Then
            Call Err.Raise(1002, "o77CadHorario:GetCiclos",, ctErr)
        End If

        If mTipoBanco = -1 Then
            Call Err.Raise(1020, "o77CadHorario:GetCiclos",, ctErr)
        End If

        Err.Clear()

        lsSQL = "SELECT * FROM CPA_HORARIO_JORNADA"
        lsSQL = lsSQL & " WHERE CodEmpHorario=$[" & pCodEmpresa & "]"
        lsSQL = lsSQL & " AND CodHorario = $[" & pCodHorario & "]"
        ' Ordered by cycle and then weekday, so all days of cycle 1 come before those of cycle 2.
        lsSQL = lsSQL & " ORDER BY Ciclo, DiaSemana "

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                lSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call Err.Raise(1019, "o77CadHorario:GetCiclos", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        While Not lSet.EOF
            lCiclos = New o77HorarioJornada
            ' Only the key, turn times, Folga and DispensaCalendario are copied here; the interval
            ' and TU fields keep their defaults, and GetJornadaDia is the method that reads them.
            lCiclos.CodHorario = "" & lSet.Fields("CodHorario").Value
            lCiclos.Ciclo = 0 & lSet.Fields("Ciclo").Value
            lCiclos.DiaSemana = 0 & lSet.Fields("DiaSemana").Value
            lCiclos.T1Inicio = 0 & lSet.Fields("Turno1Inicio").Value
            lCiclos.T1Fim = 0 & lSet.Fields("Turno1Fim").Value
            lCiclos.T2Inicio = 0 & lSet.Fields("Turno2Inicio").Value
            lCiclos.T2Fim = 0 & lSet.Fields("Turno2Fim").Value
            lCiclos.Folga = 0 & lSet.Fields("Folga").Value
            lCiclos.DispensaCalendario = 0 & lSet.Fields("DispensaCalendario").Value

            lcRetorno.Add(lCiclos)
            lSet.MoveNext()
            ' DoEvents6 runs once per row so pending window messages are processed during a long
            ' read, which also lets event handlers run, and possibly call into this object, before
            ' the loop ends.
            VB6Methods.DoEvents6()
        End While

        lSet.Close()
        lSet = Nothing

        Return lcRetorno
    End Function

    ' ********************************************************************************************
    ' Objetivo: Exclui as jornadas
    ' ********************************************************************************************
    Public Sub ExcluiJornadas(pCodEmpresa As String, pCodHorario As String)
        Dim lsSQL As String = ""

        If mCnx Is Nothing Then
            Call Err.Raise(1002, "o77CadHorario:ExcluiJornadas",, ctErr)
        End If

        If mTipoBanco = -1 Then
            Call Err.Raise(1020, "o77CadHorario:ExcluiJornadas",, ctErr)
        End If

        Err.Clear()

        ' Removes every cycle and weekday row of the schedule in one statement. Exclui calls it
        ' after deleting the schedule row, and because it is public it can also run alone,
        ' clearing all rows that EditaJornada would otherwise update.
        lsSQL = "DELETE FROM CPA_HORARIO_JORNADA"
        lsSQL = lsSQL & " WHERE CodEmpHorario=$[" & pCodEmpresa & "]"
        lsSQL = lsSQL & " AND CodHorario = $[" & pCodHorario & "]"

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call Err.Raise(1019, "o77CadHorario:ExcluiJornadas", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
    End Sub

    ' ********************************************************************************************
    ' Objetivo: Retorna o dia da jornada
    ' ********************************************************************************************
    Public Function GetJornadaDia(pCodEmpresa As String, pCodHorario As String, pCiclo As Short, pDia As Short) As o77HorarioJornada
        Dim lsSQL As String = ""
        Dim lSet As Recordset
        Dim lCiclo As Short

        If mCnx Is Nothing Then
            Call Err.Raise(1002, "o77CadHorario:GetJornadaDia",, ctErr)
        End If

        If mTipoBanco = -1 Then
            Call Err.Raise(1020, "o77CadHorario:GetJornadaDia",, ctErr)
        End If

        Err.Clear()

        ' A fresh object is returned even when no row matches, with all fields at their defaults.
        GetJornadaDia = New o77HorarioJornada

        ' Cycle 0 is read as cycle 1, so callers passing 0 get cycle 1's rows; any other value is
        ' used as given.
        If pCiclo = 0 Then
            lCiclo = 1
        Else
            lCiclo = pCiclo
        End If

        lsSQL = "SELECT * FROM CPA_HORARIO_JORNADA"
        lsSQL = lsSQL & " WHERE CodEmpHorario=$[" & pCodEmpresa & "]"
        lsSQL = lsSQL & " AND CodHorario = $[" & pCodHorario & "]"
        lsSQL = lsSQL & " AND Ciclo =%" & CStr(lCiclo)
        lsSQL = lsSQL & " AND DiaSemana =%" & CStr(pDia)

        With oSQL
            If .CR_Traduz(lsSQL, False) Then
                lSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call Err.Raise(1019, "o77CadHorario:GetJornadaDia", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        ' Unlike GetJornadas, this copies every column, including the interval times, durations,
        ' interval types and TU values.
        If Not lSet.EOF Then
            GetJornadaDia.CodHorario = "" & lSet.Fields("CodHorario").Value
            GetJornadaDia.Ciclo = 0 & lSet.Fields("Ciclo").Value
            GetJornadaDia.DiaSemana = 0 & lSet.Fields("DiaSemana").Value
            GetJornadaDia.T1Inicio = 0 & lSet.Fields("Turno1Inicio").Value
            GetJornadaDia.T1Fim = 0 & lSet.Fields("Turno1Fim").Value
            GetJornadaDia.T2Inicio = 0 & lSet.Fields("Turno2Inicio").Value
            GetJornadaDia.T2Fim = 0 & lSet.Fields("Turno2Fim").Value
            GetJornadaDia.Folga = 0 & lSet.Fields("Folga").Value
            GetJornadaDia.DispensaCalendario = 0 & lSet.Fields("DispensaCalendario").Value
            GetJornadaDia.DurInterv1 = 0 & lSet.Fields("DurInterv1").Value
            GetJornadaDia.DurInterv2 = 0 & lSet.Fields("DurInterv2").Value
            GetJornadaDia.Interv1Ini = 0 & lSet.Fields("Interv1Ini").Value
            GetJornadaDia.Interv1fim = 0 & lSet.Fields("Interv1fim").Value
            GetJornadaDia.Interv2Ini = 0 & lSet.Fields("Interv2Ini").Value
            GetJornadaDia.Interv2fim = 0 & lSet.Fields("Interv2fim").Value
            GetJornadaDia.TipoIntervalo1 = 0 & lSet.Fields("TipoIntervalo1").Value
            GetJornadaDia.TipoIntervalo2 = 0 & lSet.Fields("TipoIntervalo2").Value
            GetJornadaDia.TUHorasTrab = 0 & lSet.Fields("TUHorasTrab").Value
            GetJornadaDia.TUInterv = 0 & lSet.Fields("TUInterv").Value
        End If

        lSet.Close()
        lSet = Nothing
    End Function

    ' ********************************************************************************************
    '   Finalidade: Converte hora para minutos
    ' ********************************************************************************************
    Public Function ConvHora2Inteiro(pHora As String) As Short
        'Sep677-Discovery77
        '   Retorno: Inteiro com hora
        '    Input : String com hora
        'Obs. Retorna 0 caso a hora seja inválida
        Dim lHora As String = ""
        Dim li As Short
        Dim li2 As Short

        ' 0 is the answer for blank input, the empty mask "  :  ", hours or minutes out of range,
        ' and the short colon-in-third-place case below.
        ConvHora2Inteiro = 0

        If Trim(pHora) = "" Or pHora = "  :  " Then
            Exit Function
        End If

        ' A single character is an hour: "7" becomes "07:00" = 420.
        If VB6Methods.Len6(pHora) = 1 Then
            lHora = "0" & pHora & ":00"
        Else
            ' Two characters are a whole hour: "10" becomes "10:00" = 600, and "8:30" becomes
            ' "08:30". Other texts of 3 or 4 characters are read as HHMM when the third character
            ' is not a colon, so "0830" becomes "08:30" = 510. With 3 characters the two ends
            ' overlap: "830" becomes "83:30" and the hour range rejects it. A colon in third
            ' place with fewer than 5 characters, such as "08:3", returns 0.
            If VB6Methods.Len6(pHora) < 5 Then
                If VB6Methods.Len6(pHora) = 2 Then
                    lHora = pHora & ":00"
                ElseIf VB6Methods.Len6(pHora) = 4 And Mid(pHora, 2, 1) = ":" Then
                    lHora = "0" & pHora
                ElseIf Mid(pHora, 3, 1) <> ":" Then
                    lHora = Left(pHora, 2) & ":" & Right(pHora, 2)
                Else
                    Exit Function
                End If
            Else
                ' Longer text keeps its first five characters, so "08:30:15" is read as "08:30".
                If VB6Methods.Len6(pHora) > 5 Then
                    lHora = Left(pHora, 5)
                Else
                    lHora = pHora
                End If
            End If
        End If

        ' Left and Right pick the two hour and two minute characters and convert them to Short:
        ' "08:30" gives 8 and 30.
        li = Left(lHora, 2)
        li2 = Right(lHora, 2)

        If li < 0 Or li > 24 Then
            Exit Function
        End If

        If li2 < 0 Or li2 > 59 Then
            Exit Function
        End If

        ' 24 is allowed as an hour but always means exactly 1440 minutes: "24:30" passes both
        ' range checks and still returns 24 * 60 = 1440.
        If li = 24 Then
            li2 = 0
        End If

        ' E.g. "13:45" gives 13 * 60 + 45 = 825.
        ConvHora2Inteiro = (li * 60) + li2
    End Function

    ' ********************************************************************************************
    '   Finalidade: Valida Hora
    ' ********************************************************************************************
    Public Function ValidaHora(pHora As String) As Boolean
        'Sep677-Discovery77
        '   Retorno: Valor logico (True se validar False caso contrario)
        '    Input : String hora "00:00"
        Dim lHora As String
        Dim lHH As Short
        Dim lMM As Short
        lHora = Trim(pHora)

        ValidaHora = False

        ' Trimmed text longer than five characters is cut to five, so "08:30:00" is checked as
        ' "08:30".
        If VB6Methods.Len6(Trim(lHora)) > 5 Then
            lHora = (Left(Trim(pHora), 5))
        End If

        ' A one-digit hour with a colon, "8:30", is padded to "08:30".
        If VB6Methods.Len6(lHora) = 4 And Mid(lHora, 2, 1) = ":" Then
            lHora = "0" & lHora
        End If

        ' Fewer than four characters is never valid, e.g. "830". Four characters without a colon,
        ' such as "0830", are read as 08 and 30 and accepted.
        If VB6Methods.Len6(Trim(lHora)) >= 4 Then
            lHH = Left(lHora, 2)
            lMM = Right(lHora, 2)

            If lHH < 0 Or lHH > 24 Then
                Exit Function
            End If

            If lMM < 0 Or lMM > 59 Then
                Exit Function
            End If

            ' 24:00 is accepted but 24:01 is not, while ConvHora2Inteiro accepts "24:30" and
            ' returns 1440.
            If lHH = 24 And lMM > 0 Then
                Exit Function
            End If

            ValidaHora = True
        End If

    End Function

    '********************************************************************************
    '   Finalidade: Gera um SET [calendario]
    '   Parametros: Código da empresa, grupo, data de inicio e fim
    '********************************************************************************
    Public Function BuscaCalendario(pCodEmp As String, pGrupo As String, pDataI As String, pDataF As String) As Collection
        ' Errors here are shown through oErr and the function returns Nothing; it never raises to
        ' the caller, and the connection checks below report and exit the same way.
        On Error GoTo L1

        'Sep677-Discovery77
        'Avaliação Por Colaborador
        'Pega o calendário da periodicidade da empresa
        '   Retorno: Colection com calendario
        '    Input : Código da empresa, codigo do grupo,
        '            data de inicio e fim
        '--------------------------------------------------------------------------------

        Dim lDSet As Recordset
        Dim lsCriterio As String = ""
        Dim lRetorno As New Collection

        ' Nothing stays the result unless the loop completes, because the collection is assigned
        ' only after every row is copied; a failure midway discards the partial list.
        BuscaCalendario = Nothing

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            Exit Function
        End If

        lsCriterio = "SELECT * FROM RGL_HORARIO_CALENDARIO"
        lsCriterio = lsCriterio & " WHERE "
        lsCriterio = lsCriterio & " CodEmpresa =$[" & pCodEmp & "]"
        lsCriterio = lsCriterio & " AND CodGrupo =$[" & pGrupo & "]"
        ' Both dates are inclusive bounds, placed after @ markers exactly as given.
        lsCriterio = lsCriterio & " AND Dia >= " & " @" & pDataI & " AND Dia <=" & " @" & pDataF
        ' Days come back in ascending date order, one o77DiaCalendario per calendar row.
        lsCriterio = lsCriterio & " ORDER BY DIA"

        Dim lDia As o77DiaCalendario

        With oSQL
            If .CR_Traduz(lsCriterio, False) Then
                lDSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                Exit Function
            End If
        End With

        Do While Not lDSet.EOF
            lDia = New o77DiaCalendario()
            lDia.Data = lDSet.Fields("dia").Value
            lDia.Ocorrencia = lDSet.Fields("TipoOcorrencia").Value
            lRetorno.Add(lDia)
            lDSet.MoveNext()
            VB6Methods.DoEvents6()
        Loop

        BuscaCalendario = lRetorno
L0:
        ' lDSet can be Nothing when an error struck before the query ran, and can already be
        ' closed, hence both checks before closing.
        If lDSet IsNot Nothing AndAlso lDSet.State = ObjectStateEnum.adStateOpen Then lDSet.Close()
        lDSet = Nothing
        Exit Function
L1:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaCalendario", 0)
        Resume L0
    End Function

    '********************************************************************************
    '   Finalidade: Converte números inteiros (como minutos) para hora (minutos)
    '    Entrada: INTEIRO a ser convertido
    '   Retorno: hora:minuto
    '********************************************************************************
    Public Function ConvInt2Hora(pMinutos As Short, Optional pSep As String = "") As String

        'Sep677-Discovery77
        '   Retorno: Hora
        '    Input : Minutos, Separador

        Dim lsHora As String
        Dim lSep As String = ""

        ' Any non-blank separator other than ":" is replaced by ":", while blank or ":" is kept as
        ' passed: pSep "-" gives "01:30" for 90 minutes, and the default "" gives "0130".
        If Trim(pSep) <> "" And pSep <> ":" Then
            lSep = ":"
        Else
            lSep = pSep
        End If

        ' Zero and negatives give "00" & sep & "00"; 45 gives "00:45"; 90 gives Int(1.5) = 1 and
        ' 90 Mod 60 = 30, so "01:30". Hours are not capped, so 6000 gives "100:00".
        Select Case pMinutos
            Case Is <= 0
                lsHora = "00" & lSep & "00"
            Case Is < 60
                lsHora = "00" & lSep & VB6Methods.Format6(pMinutos, "0#", 0, 0)
            Case Is >= 60
                lsHora = VB6Methods.Format6(Int(pMinutos / 60), "0#", 0, 0) & lSep & VB6Methods.Format6(pMinutos Mod 60, "0#", 0, 0)
        End Select

        ConvInt2Hora = lsHora
    End Function

    '********************************************************************************
    '   Finalidade: Converte números inteiros (como minutos) para quarta hora
    '    Entrada: INTEIRO a ser convertido
    '   Retorno: Numero correspondente
    '********************************************************************************
    Public Function ConvInt2QH(pMinutos As Short) As Double
        ' Builds text such as "0,45" for 45 minutes and parses it with CDbl, so the minutes land
        ' in the two decimal places. The comma is read as a decimal separator only under a culture
        ' that uses one, so the result depends on the current culture.
        If pMinutos < 60 Then
            ConvInt2QH = CDbl("0," & VB6Methods.Format6(pMinutos, "0#", 0, 0))
        Else
            ' Whole hours come from CShort(Int(...)) and the minutes are padded to two digits: 125
            ' gives "2,05", i.e. 2.05, not 2.083; ConvQH2Inteiro reverses this.
            ConvInt2QH = CDbl(CStr(CShort(Int(pMinutos / 60))) & "," & VB6Methods.Format6(pMinutos Mod 60, "0#", 0, 0))
        End If
    End Function

    '********************************************************************************
    '   Finalidade: Converte números inteiros (como minutos) para horas
    '    Entrada: INTEIRO a ser convertido
    '********************************************************************************
    Public Function ConvMin2Hora(pMinutos As Short) As Double

        ' Same H,MM form as ConvInt2QH except that zero and negatives return 0 directly; minutes
        ' under 10 get their leading zero by hand, so 5 gives 0.05 and 45 gives 0.45.
        If pMinutos <= 0 Then
            ConvMin2Hora = 0
        ElseIf pMinutos < 60 Then
            If pMinutos < 10 Then
                ConvMin2Hora = CDbl("0,0" & CStr(pMinutos))
            Else
                ConvMin2Hora = CDbl("0," & CStr(pMinutos))
            End If
        Else
            ' 90 gives "1,30", i.e. 1.30, read under the same culture rule as ConvInt2QH.
            ConvMin2Hora = CDbl(CStr(Int(pMinutos / 60)) & "," & VB6Methods.Format6(pMinutos Mod 60, "0#", 0, 0))
        End If

    End Function

    '********************************************************************************
    '   Finalidade: Converte números inteiros (horario digital 7.30) pra inteiro (minutos)
    '    Entrada: INTEIRO a ser convertido
    '   Retorno: minutos correspondentes
    '********************************************************************************
    Public Function ConvQH2Inteiro(pHoras As Double, Optional pDefault As Boolean = False) As Short
        Dim lsHora As Short
        Dim lsMin As Short

        ' Reverses the H,MM form: the integer part is hours and the two decimals are minutes, so
        ' 7.30 gives 7 * 60 + 30 = 450. CShort rounds, which turns (7.30 - 7) * 100 = 29.999...
        ' into 30. Decimals above .59 are taken as they are: 7.75 gives 420 + 75 = 495.
        If pHoras > 0 Then
            lsHora = Int(pHoras)
            lsMin = CShort((pHoras - lsHora) * 100)
            ConvQH2Inteiro = (lsHora * 60) + lsMin
        Else
            ' Zero or negative input returns 480 (8 * 60) when pDefault is True, and 0 otherwise.
            If pDefault Then
                ConvQH2Inteiro = 8 * 60
            Else
                ConvQH2Inteiro = 0
            End If
        End If

    End Function

    '********************************************************************************
    '   Finalidade: Gera a descrição padrão para a jornada
    '********************************************************************************
    Public Function GetDescricaoJornada() As String
        Return ""
    End Function

    '********************************************************************************
    '   Finalidade: Retorna a descrição do tipo de ciclo
    '********************************************************************************
    Public Function GetTipoCiclo(pCodCiclo As Short) As String
        Dim lsRet As String = ""

        ' Codes 1 to 5 are cycles of 7 to 35 days in steps of 7; every other code, including 0 and
        ' 6, yields "Normal".
        Select Case pCodCiclo
            Case 1
                lsRet = "7 dias"
            Case 2
                lsRet = "14 dias"
            Case 3
                lsRet = "21 dias"
            Case 4
                lsRet = "28 dias"
            Case 5
                lsRet = "35 dias"
            Case Else
                lsRet = "Normal"
        End Select

        Return lsRet
    End Function



#Region " Construtor/Destrutor da Classe"
    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        On Error Resume Next

    End Sub

    '********************************************************************************
    '   Sub New: Construtor da Classe
    '********************************************************************************
    Public Sub New()
        Call Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Call Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs only the empty Class_Terminate_VB6 handler; it closes neither mCnx nor any recordset,
    ''' and the disposing flag is not read.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub

#End Region
End Class
