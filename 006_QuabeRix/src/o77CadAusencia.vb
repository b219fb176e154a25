' Keeps absence rows in table CPA_REL_AUS: it loads them into a Collection, inserts or deletes
' single rows, and generates them in bulk. Every public method first checks that a connection was
' assigned to BDConexao and a database class to BDClasse. Carrega, Inclui and Exclui build SQL
' templates that CR77Lib.oSQL.CR_Traduz turns into the final statement. sGeraDados selects the
' active people who have no clock mark on the given date, works out each person's shift start
' through the shared oCadHor, and writes a row through Inclui.
Imports VBLibrary

Friend Class o77CadAusencia
    Implements System.IDisposable

    ''' <summary>
    ''' Prefixed to the method name to form the Source argument of every error raised here.
    ''' </summary>
    Private Const ctObj = "o77CadAusencia:"
    Private Const ctErr = "MITADEX"

    Private mCodErro As Integer
    Private mDescErro As String = ""
    Private mTipoErro As Short

    ''' <summary>
    ''' Set through BDConexao and used for every Execute call; Class_Terminate_VB6 releases it.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    Private mAusencias As Collection
    Private mOrdemSet As Short 'Por Nome ou Classificacao
    ''' <summary>
    ''' -1 means BDClasse was never set, and every data method raises error 1020 in that case.
    ''' </summary>
    Private mTipoBanco As Short = -1
    ''' <summary>
    ''' Shared by sGeraDados and fBuscaJornada, so each fBuscaJornada call reloads its Horarios
    ''' before the same object is used for DiaCalendario and GetJornadaDia.
    ''' </summary>
    Private oCadHor As New o77CadHorario


    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        'Instrui sobre a qual classe de banco de dados esta sendo aberta a conexao
        'baseada nos valores encontrados para as variaveis BD_XXX de "OPENSOC.INI (ou Win.ini)
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        'Instrui sobre a forma de ordenacao: alfabetica=1;classificacao=2
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    Public ReadOnly Property Ausencias() As Collection
        Get
            Ausencias = mAusencias
        End Get
    End Property

    ''' <summary>
    ''' Reads mAusencias directly, which Carrega leaves as Nothing when the query returns no rows;
    ''' the same holds for Contador.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77Ausencia
        Get
            Item = mAusencias.Item(pIndice)
        End Get
    End Property

    Public ReadOnly Property Contador() As Short
        'Valor retornado do total acumulado dentro do objeto o77CadAusencia
        Get
            Contador = mAusencias.Count
        End Get
    End Property

    ''' <summary>
    ''' A pCodPes of zero or less loads every row of the table; a positive value filters by person.
    ''' </summary>
    Public Sub Carrega(ByVal pCodPes As Integer)
        Dim mRec As ADODB.Recordset
        Dim mObj As o77Ausencia
        Dim mSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Carrega", , "MITADEX")
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Carrega", , "MITADEX")
        End If
        ' Cleared first so that an empty result leaves Ausencias as Nothing rather than holding
        ' the previous load.
        mAusencias = Nothing
        mSQL = "SELECT * FROM CPA_REL_AUS"
        If pCodPes > 0 Then
            ' The "%" marker sits in front of the numeric value and is consumed by CR_Traduz when
            ' it builds CR_SQLGerado.
            mSQL &= " WHERE CodPessoa = %" & pCodPes
        End If
        ' If the template cannot be translated, error 1019 is raised, carrying the translator's
        ' message and the SQL it produced.
        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mRec = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbCrLf & .CR_SQLGerado, "MITADEX")
            End If
        End With

        If Not mRec.EOF Then
            mAusencias = New Collection
            Do While Not mRec.EOF
                mObj = New o77Ausencia
                ' Concatenating "0" in front makes a Null field become "0" before the numeric
                ' conversion; a value of 123 becomes "0123", which converts back to 123.
                mObj.CodPessoa = 0 & mRec.Fields("CodPessoa").Value
                mObj.NroEstacao = 0 & mRec.Fields("NroEstacao").Value
                mObj.InicJor = "" & mRec.Fields("InicJor").Value
                mAusencias.Add(mObj)
                mRec.MoveNext()
                ' Yields to the message loop on each row so the UI stays responsive during long
                ' loads.
                VB6Methods.DoEvents6()
            Loop
        End If
        mRec = Nothing
    End Sub


    ''' <summary>
    ''' Only NroEstacao, CodPessoa and InicJor of pObjeto are written; the text value is wrapped in
    ''' "$[...]" for CR_Traduz.
    ''' </summary>
    Public Sub Inclui(ByVal pObjeto As o77Ausencia)
        Dim mSQL As String = ""
        Dim mObj As o77Ausencia

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Inclui", , "MITADEX")
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Inclui", , "MITADEX")
        End If

        mObj = pObjeto
        mSQL = "INSERT INTO CPA_REL_AUS"
        mSQL = mSQL & "("
        mSQL = mSQL & "NroEstacao,"
        mSQL = mSQL & "CodPessoa,"
        mSQL = mSQL & "InicJor"
        mSQL = mSQL & ")"
        mSQL = mSQL & " VALUES "
        mSQL = mSQL & "("
        mSQL = mSQL & "%" & mObj.NroEstacao & ","
        mSQL = mSQL & "%" & mObj.CodPessoa & ","
        mSQL = mSQL & "$[" & mObj.InicJor & "]"
        mSQL = mSQL & ")"
        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Err.Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbCrLf & .CR_SQLGerado, "MITADEX")
            End If
        End With
        mObj = Nothing
    End Sub


    ''' <summary>
    ''' Only the NroEstacao of pObjeto is used, so every row with that station number is deleted,
    ''' whichever person it belongs to.
    ''' </summary>
    Public Sub Exclui(ByVal pObjeto As o77Ausencia)
        Dim mSQL As String = ""
        Dim mObj As o77Ausencia

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Exclui", , "MITADEX")
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Exclui", , "MITADEX")
        End If

        mObj = pObjeto
        mSQL = "DELETE FROM CPA_REL_AUS WHERE NroEstacao = %" & mObj.NroEstacao
        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Err.Raise(1019, ctObj & "Exclui", .CR_MsgErro & vbCrLf & .CR_SQLGerado, "MITADEX")
            End If
        End With
        mObj = Nothing
    End Sub
    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        ' A Static local in an instance method is kept per instance, so a second call to this
        ' method returns without doing anything.
        Static mDoned As Boolean
        If mDoned Then Exit Sub
        On Error Resume Next
        mCnx = Nothing
        mDoned = True
    End Sub

    ''' <summary>
    ''' A pCodEmp of "000" covers every company; a pCodPes of zero covers every person. These
    ''' statements are sent straight to Execute, without CR_Traduz.
    ''' </summary>
    Public Sub sGeraDados(ByVal pData As String, ByVal pCodEmp As String, Optional ByVal pCodPes As Integer = 0)

        Dim mRegs As ADODB.Recordset
        Dim mSQL As String = ""
        Dim mObj As o77Ausencia

        Dim mPeriodo As New o77Periodo
        Dim mSelMes As String = ""

        Dim mHorario As o77Horario
        Dim mHorJor As o77HorarioJornada
        Dim o77CP As New o77CartaoPonto
        Dim oIniCiclo As New o77IniCiclo
        Dim o77Ini As New o77CadIniCiclo
        Dim mExc As Integer, n As Integer
        Dim mMesRef As String = ""
        Dim mICMes As Short
        Dim mICAno As Integer
        Dim miCiclo As Short
        Dim mTab As Integer
        Dim mICiclos As Short
        Dim mDtCiclos As Short
        Dim mDtInicio As Short
        Dim mSemana As Short
        Dim m As String = ""
        Dim mSitPes As String = ""
        Dim mCodConfig As String = ""
        Dim mFasePes As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "sGeraDados", , "MITADEX")
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "sGeraDados", , "MITADEX")
        End If

        ' The filters select people whose contract started by pData, whose last situation is not
        ' '3', who have VIP=0, and whose PIS has no mark in CPA_AFD_TR3 on that date.
        mSQL = "SELECT COUNT(pfiCodPessoa) AS T "
        mSQL &= " FROM PESSOA_FISICA PF,PESSOA_FUNC FU,CPA_PESSOA PC,MATRICULA_EXTERNA MTE, PESSOA_FIS_FUNC PFF"

        mSQL &= " WHERE PF.pfiCodPessoa=FU.pfuCodPessoa"
        mSQL &= " AND PF.pfiCodPessoa=MTE.mteCodPessoa"
        mSQL &= " AND PF.pfiCodPessoa=PFF.pffCodPessoa"
        mSQL &= " AND PF.pfiCodPessoa=PC.CodPessoa"

        ' The date literal is formatted for the logged-in database class, so the same query text
        ' works across database types.
        mSQL &= " AND FU.pfuDtInicioContrato <= " & CR77Lib.oLib.CR_fFormatData(pData, CR77LibLogin.HSIS.BDClasse)
        mSQL &= " AND MTE.mteUltSituacao <> '3'"

        mSQL &= " AND PC.VIP=0"
        mSQL &= " and PF.pfiPISNumeroDigito not in ("
        mSQL &= " Select distinct(NroPIS) from CPA_AFD_TR3"
        mSQL &= " where DataMarcacao=" & CR77Lib.oLib.CR_fFormatData(pData, CR77LibLogin.HSIS.BDClasse) & ")"

        If pCodPes > 0 Then
            mSQL &= " and pfiCodPessoa = " & pCodPes
        End If

        If pCodEmp <> "000" Then
            ' Single quotes are doubled so that the company code stays inside the SQL string
            ' literal.
            mSQL &= " and mteCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
        End If

        mRegs = mCnx.Execute(mSQL, , 0)

        ' A count of zero skips all the setup and only closes the recordset.
        If (0 & mRegs.Fields("t").Value) <> 0 Then

            ' Each helper object gets the login's database class and connection before it is used
            ' inside the loop.
            With o77CP
                .BDClasse = CR77LibLogin.HSIS.BDClasse
                CR77LibLogin.SetaConexao(.BDConexao)
            End With
            With oCadHor
                .BDClasse = CR77LibLogin.HSIS.BDClasse
                CR77LibLogin.SetaConexao(.BDConexao)
            End With

            With o77Ini
                .BDClasse = CR77LibLogin.HSIS.BDClasse
                CR77LibLogin.SetaConexao(.BDConexao)
            End With

            mExc = mRegs.Fields("t").Value
            n = 100 / mExc
            mRegs.Close()

            ' Repeats the count query's filters; ordering by horario groups people who share a
            ' schedule.
            mSQL = "SELECT PF.pfiCodPessoa, FU.pfuDtInicioContrato,MTE.mteCodEmpresa,PFF.pffCodHorario "
            mSQL &= " FROM PESSOA_FISICA PF,PESSOA_FUNC FU,CPA_PESSOA PC,MATRICULA_EXTERNA MTE, PESSOA_FIS_FUNC PFF"

            mSQL &= " WHERE PF.pfiCodPessoa=FU.pfuCodPessoa"
            mSQL &= " AND PF.pfiCodPessoa=MTE.mteCodPessoa"
            mSQL &= " AND PF.pfiCodPessoa=PFF.pffCodPessoa"
            mSQL &= " AND PF.pfiCodPessoa=PC.CodPessoa"

            mSQL &= " AND FU.pfuDtInicioContrato <= " & CR77Lib.oLib.CR_fFormatData(pData, CR77LibLogin.HSIS.BDClasse)
            mSQL &= " AND MTE.mteUltSituacao <> '3'"
            mSQL &= " AND PC.VIP=0"
            mSQL &= " and PF.pfiPISNumeroDigito not in ("
            mSQL &= " Select distinct(NroPIS) from CPA_AFD_TR3"
            mSQL &= " where DataMarcacao=" & CR77Lib.oLib.CR_fFormatData(pData, CR77LibLogin.HSIS.BDClasse) & ")"

            If pCodPes > 0 Then
                mSQL &= " and pfiCodPessoa = " & pCodPes
            End If

            If pCodEmp <> "000" Then
                mSQL &= " and mteCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
            End If
            mSQL &= " Order by pffCodHorario"

            mRegs = mCnx.Execute(mSQL, , 0)

            ' Starts from pData's own month; the period check below may move it one month either
            ' way.
            mSelMes = VB6Methods.Format6(pData, "YYYYMM", 0, 0)
            mTab = 0
            If Not mRegs.EOF Then
                Do While Not mRegs.EOF

                    ' Asks for the person's situation over the single day pData; only a situation
                    ' of 1 produces a row.
                    mSitPes = CR77Lib.oModObj.CR_f77GetSitPessoa(mRegs.Fields("pfiCodPessoa").Value, VB6Methods.Format6(pData, "dd/mm/yyyy", 0, 0), VB6Methods.Format6(pData, "dd/mm/yyyy", 0, 0), mCodConfig, mFasePes, m)

                    If Val(mSitPes) = 1 Then
                        mTab = mTab + 1

                        mObj = New o77Ausencia

                        ' Builds the closing period for mSelMes using DiaFechamPonto. If pData
                        ' falls before or after that period, the month is shifted by one from
                        ' pData and the period is rebuilt, so mPeriodo ends up being the period
                        ' that holds pData.
                        With mPeriodo
                            .Monta(mSelMes, L_LIB.oRegParam.DiaFechamPonto)

                            If VB6Methods.CDate6(pData) >= VB6Methods.CDate6(.DataInicio) And VB6Methods.CDate6(pData) <= VB6Methods.CDate6(.DataTermino) Then
                                mSelMes = mSelMes
                            ElseIf VB6Methods.CDate6(pData) < VB6Methods.CDate6(.DataInicio) Then
                                mSelMes = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, pData), "YYYYMM", 0, 0)
                            ElseIf VB6Methods.CDate6(pData) > VB6Methods.CDate6(.DataTermino) Then
                                mSelMes = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, pData), "YYYYMM", 0, 0)
                            End If
                            .Monta(mSelMes, L_LIB.oRegParam.DiaFechamPonto)
                        End With

                        ' The reference month for the cycle lookup is the month before the period
                        ' month; a month of 01 wraps to 12 and the year drops by one.
                        mMesRef = mSelMes
                        mICMes = Right(mMesRef, 2)
                        mICAno = Left(mMesRef, 4)

                        mICMes = mICMes - 1

                        If mICMes = 0 Then
                            mICMes = 12
                            mICAno = mICAno - 1
                        End If
                        mMesRef = mICAno & VB6Methods.Format6(mICMes, "0#", 0, 0)

                        ' The last cycle recorded for the person in the previous month. When that
                        ' is zero, the first initial cycle configured for the schedule and month
                        ' is used instead, if one exists.
                        mICiclos = o77CP.BuscaUltimoCiclo(mRegs.Fields("pfiCodPessoa").Value, mMesRef)


                        If mICiclos = 0 Then
                            With o77Ini
                                .Carrega(CR77Lib.P_EmpHorar, mRegs.Fields("pffCodHorario").Value, mMesRef)
                                If Not .InicCiclos Is Nothing Then
                                    mICiclos = .Item(1).Ciclo
                                End If
                            End With
                        End If

                        mSemana = VB6Support.Weekday6(CDate(pData), vbSunday)
                        mHorario = fBuscaJornada(mRegs.Fields("pffCodHorario").Value)
                        ' People whose schedule cannot be loaded are skipped without a row.
                        If mHorario Is Nothing Then GoTo Proximo
                        ' A row is only generated when DiaCalendario returns 0 for the schedule's
                        ' group on pData.
                        If oCadHor.DiaCalendario(CR77Lib.P_EmpHorar, mHorario.CodGrupo, pData) = 0 Then

                            ' A fixed schedule always uses cycle 1 and day 0 to find the shift
                            ' start.
                            If mHorario.TipoCiclo = 0 Then 'fixo
                                mHorJor = oCadHor.GetJornadaDia(mHorario.CodEmpHorario, mHorario.CodHorario, 1, 0)
                                mObj.InicJor = mHorJor.T1Inicio
                            Else
                                ' mICMes is reused here as a weekday target: the day before
                                ' DiaSemanaInicioCiclo when the cycle starts after Sunday, and
                                ' otherwise TipoCiclo*7, a value Weekday never returns.
                                miCiclo = mHorario.TipoCiclo
                                mSemana = (mHorario.TipoCiclo * 7)
                                mDtInicio = mHorario.DiaSemanaInicioCiclo
                                mDtCiclos = mICiclos

                                ' For example, TipoCiclo 3 with a start day of 3 gives miCiclo 4
                                ' and mICMes 2. The counter then returns to 1 on a Monday when it
                                ' has reached 4.
                                If mDtInicio > 1 Then
                                    miCiclo = miCiclo + 1
                                    mICMes = mDtInicio - 1
                                Else
                                    mICMes = mSemana
                                End If

                                ' Walks day by day from the period start up to the day before
                                ' pData, advancing the cycle counter from mICiclos.
                                m = mPeriodo.DataInicio

                                ' The loop ends only when CStr of the running date equals pData as
                                ' text, so pData must be in the same format that CStr produces for
                                ' dates.
                                Do While m <> pData
                                    mSemana = VB6Support.Weekday6(CDate(m), vbSunday)
                                    ' On Saturdays (weekday 7 with Sunday as day 1) the counter
                                    ' goes up by one and wraps past miCiclo. For example, with
                                    ' TipoCiclo 2 and a start day of 1, the counter goes 1, 2, 1
                                    ' across successive Saturdays.
                                    If mDtCiclos = miCiclo And mSemana = mICMes Then
                                        mDtCiclos = 1
                                    ElseIf mSemana = 7 Then
                                        mDtCiclos = mDtCiclos + 1
                                        If mDtCiclos > miCiclo Then
                                            mDtCiclos = 1
                                        End If
                                    End If
                                    m = CStr(VB6VariantMethods.DateAdd6("d", 1, m))
                                Loop
                                ' The weekday of pData itself selects the day within the computed
                                ' cycle.
                                mSemana = VB6Support.Weekday6(CDate(pData), vbSunday)

                                mHorJor = oCadHor.GetJornadaDia(mHorario.CodEmpHorario, mHorario.CodHorario, mDtCiclos, mSemana)
                                ' No shift is defined for that cycle and day, so no row is
                                ' written.
                                If mHorJor.CodHorario = "" Then GoTo Proximo
                                mObj.InicJor = mHorJor.T1Inicio
                                ' Skips the person while the current time, converted to the same
                                ' integer form, is still before the shift start. Only cyclic
                                ' schedules get this check.
                                If oCadHor.ConvHora2Inteiro(VB6Methods.Format6(TimeOfDay, "HH:MM", 0, 0)) < mHorJor.T1Inicio Then GoTo Proximo
                            End If

                            ' The row is stamped with the logged-in workstation's number and
                            ' written through Inclui, so the same validation and translation
                            ' apply.
                            mObj.CodPessoa = 0 & mRegs.Fields("pfiCodPessoa").Value
                            mObj.NroEstacao = CR77LibLogin.HSIS.NroEstacao
                            Inclui(mObj)

                        End If
                    End If
' Target of every skip inside the loop; it always moves to the next person.
Proximo:
                    mRegs.MoveNext()
                    VB6Methods.DoEvents6()

                Loop
            End If
            mRegs.Close()
            mRegs = Nothing


        Else
            mRegs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the first schedule loaded for pCodHorario under P_EmpHorar, or Nothing when none is
    ''' found.
    ''' </summary>
    Private Function fBuscaJornada(ByVal pCodHorario As String) As o77Horario
        Dim mHor As o77Horario

        On Error GoTo Erro

        With oCadHor

            ' Relies on oCadHor already having a connection and database class; sGeraDados sets
            ' both before calling this function.
            .Carrega(CR77Lib.P_EmpHorar, pCodHorario, "")

            If Not .Horarios Is Nothing Then
                mHor = New o77Horario
                mHor = .Horarios.Item(1)
            End If
        End With
Saida:
        fBuscaJornada = mHor

        Exit Function

' Shows the error to the user and still returns through Saida, so the caller receives Nothing
' rather than an exception.
Erro:
        Call CR77Lib.CR_s77ExibeMsg(Err, "Busca Jornada Selecionada")
        Resume Saida
    End Function
#Region " Initialize / Terminate "
    ''' <summary>
    ''' Keeps the initialize hook that runs when the object is created.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Runs the terminate logic and stops finalization, since there is nothing left for a finalizer
    ''' to do.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        System.GC.SuppressFinalize(Me)

    End Sub
    ''' <summary>
    ''' The disposing flag is not examined, so the guard inside Class_Terminate_VB6 is what makes
    ''' repeated calls harmless.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        Class_Terminate_VB6()

    End Sub
#End Region
End Class
