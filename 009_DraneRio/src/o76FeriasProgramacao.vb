' Reads and writes rows of PROGRAMACAO_FERIAS over an ADODB connection supplied through BD. Each
' row is keyed by person code, acquisition-period start and enjoyment-period number, and its
' columns are held in private fields that callers reach through properties. MontaSet and
' MontaSetSelColet each open the recordset kept in mvarDset and copy its first row into fields.
' LeProximo and LeProximoSelColet advance that same recordset, so each must follow its matching
' MontaSet variant. Most operations store a CR77Lib code in mvarRetorno instead of raising, and
' filter setters must be assigned before the query that reads them.
Imports VBLibrary

''' <summary>
''' Only one query result is held at a time. Disposing the object closes that recordset but leaves
''' the connection open.
''' </summary>
Friend Class o76FeriasProgramacao
    Implements IDisposable

    ''' <summary>
    ''' Used by every query in the class. Assigning it through BD also sets mvarTotalSet to True and
    ''' clears mvarCodLotacao.
    ''' </summary>
    Private mvarCn As ADODB.Connection
    ''' <summary>
    ''' Shared by MontaSet, MontaSetSelColet, LeProximo and LeProximoSelColet. A new MontaSet call
    ''' closes and replaces it, so a second query ends any loop still walking the first one.
    ''' </summary>
    Private mvarDset As ADODB.Recordset
    ''' <summary>
    ''' Holds the last CR77Lib result code, exposed through Retorno. fVerifFeriasCompet and
    ''' BuscaDados never write it, so after them it still holds the code of an earlier call.
    ''' </summary>
    Private mvarRetorno As Short
    ''' <summary>
    ''' Selects the MontaSet mode: True builds the filtered list, False looks up one row by its full
    ''' key. Assigning BD resets it to True, so a single-row lookup needs TotalSet set to False
    ''' after BD.
    ''' </summary>
    Private mvarTotalSet As Boolean
    ''' <summary>
    ''' Passed to CR_FormatData and CR_FormatDataEdit so that date strings are rendered in the SQL
    ''' form that database kind expects.
    ''' </summary>
    Private mvarTipoBanco As Short

    'Campos Object
    Private mprfCodPessoa As Integer
    ''' <summary>
    ''' Dates are kept as strings and are only formatted when a statement is built. A NULL column is
    ''' loaded as "".
    ''' </summary>
    Private mprfInicPerAquisitivo As String
    Private mprfFimPerAquisitivo As String
    ''' <summary>
    ''' Forms the row key together with mprfCodPessoa and mprfInicPerAquisitivo in Salva, Exclui and
    ''' the single-row mode of MontaSet.
    ''' </summary>
    Private mprfNroPeriodoGozo As Short
    Private mprfInicUsofruicao As String
    Private mprfFimUsofruicao As String
    Private mprfDataRetorno As String
    Private mprfAbonoPecuniario As Short
    Private mprfAdto13Salario As Short
    Private mprfDataPagamento As String
    Private mprfDiasGozados As Double
    Private mprfDiasAbono As Double
    Private mprfCodEmpresa As String = ""
    Private mprfNroFilial As Short
    Private mprfNroMatrExterno As Integer
    Private mprfNroRegistro As Integer
    Private mprfDiasSaldo As Double
    Private mprfDiasAntecipacao As Double
    ''' <summary>
    ''' Compared against prfCompetFerias with = or &gt;= in MontaSet, and used as an exact match by
    ''' fVerifFeriasCompet and ExcluiColet.
    ''' </summary>
    Private mprfCompetFerias As Integer
    Private mprfTrataPAQIncompleto As Short
    Private mprfCalculoCfProgramacao As Short
    Private mprfDireitoApurado As Double
    Private mprfStatus As Short
    ''' <summary>
    ''' When it is blank or whitespace, Salva writes SQL NULL instead of a formatted date.
    ''' </summary>
    Private mprfDataFimEstabilidade As String = ""
    ''' <summary>
    ''' Together with the next two fields, this is only written or read when the session CustomID
    ''' equals "CST0139". Otherwise these fields keep whatever value they were last given.
    ''' </summary>
    Private mprfAdtoSalario As Short
    Private mprfAdtoNroParcelasDesc As Short
    Private mprfAdtoCompetIniDesc As Integer

    'Campos NãoObject
    Private mvarNomePessoa As String = ""
    Private mvarCodLotacao As String = ""
    Private mvarCodAgrupMatr As String = ""
    ''' <summary>
    ''' Like mvarTipoJornada and mvarDataAdmissao, this is filled only by BuscaDados.
    ''' </summary>
    Private mvarQHSemanal As Single
    Private mvarTipoJornada As Short
    Private mvarDataAdmissao As String
    ''' <summary>
    ''' Tags the rows of one collective selection. MontaSet filters on it when it is non-empty,
    ''' Salva stores it, and ExcluiColet deletes by it.
    ''' </summary>
    Private mprfIdSelecao As String = ""

    ''' <summary>
    ''' Chooses the comparison for the admission-date filter in MontaSetSelColet: 0 gives =, 1 &gt;,
    ''' 2 &lt;, 3 &gt;=, 4 &lt;=, 5 &lt;&gt;. Any other value appends no operator.
    ''' </summary>
    Private mvarCondicao As Short
    ''' <summary>
    ''' This is the admission-date filter, set through DtAdmissaoCol. It is separate from
    ''' mvarDataAdmissao, which BuscaDados fills with a result.
    ''' </summary>
    Private mvarDtAdmissao As String

    ''' <summary>
    ''' Chooses the operator for the pffPerAquisitivo filter, using the same 0 to 5 mapping as
    ''' mvarCondicao.
    ''' </summary>
    Private mvarCondicaoPA As Short
    Private mvarDtInicioPA As String
    ''' <summary>
    ''' When non-empty, it restricts MontaSetSelColet to an exact pfuTipoContrato.
    ''' </summary>
    Private mvarTpContrato As String = ""
    ''' <summary>
    ''' Lower bound of an inclusive BETWEEN on pfuCodLotacao. Only a non-empty LotacI turns the
    ''' filter on, and mvarLotacF is then used as the upper bound exactly as it stands.
    ''' </summary>
    Private mvarLotacI As String = ""
    Private mvarLotacF As String = ""
    ''' <summary>
    ''' Written through both CrgoI and CargoI, just as mvarCargoF is written through both CrgoF and
    ''' CargoF. The filter is added only when this lower bound is non-empty.
    ''' </summary>
    Private mvarCargoI As String = ""
    Private mvarCargoF As String = ""
    ''' <summary>
    ''' Filled only by sMoveDadosSelColet, so it is meaningful only after MontaSetSelColet or
    ''' LeProximoSelColet.
    ''' </summary>
    Private mvarUltSituacao As String = ""
    ''' <summary>
    ''' Read only by MontaSetSelColet, where a non-empty value adds the CAD_AREA_LOTACAO table and
    ''' its join conditions.
    ''' </summary>
    Private mvarCodArea As String = ""

    WriteOnly Property Condicao() As Short
        Set(ByVal value As Short)
            mvarCondicao = value
        End Set
    End Property
    WriteOnly Property CrgoI() As String
        Set(ByVal pCargoI As String)
            mvarCargoI = pCargoI
        End Set
    End Property
    WriteOnly Property DtAdmissaoCol() As String
        Set(ByVal value As String)
            mvarDtAdmissao = value
        End Set
    End Property
    WriteOnly Property DtInicioPA() As String
        Set(ByVal value As String)
            mvarDtInicioPA = value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when at least one row exists for the current CodPessoa and CompetFerias. On any
    ''' error the handler reports it and resumes at Saida, so the function returns its default of
    ''' False.
    ''' </summary>
    Public Function fVerifFeriasCompet() As Boolean
        Dim vSql As String
        Dim rs As ADODB.Recordset
        On Error GoTo Err_Verificar

        vSql = "SELECT * FROM PROGRAMACAO_FERIAS"
        vSql = vSql & " WHERE prfCodPessoa=" & mprfCodPessoa
        vSql = vSql & " AND prfCompetFerias=" & mprfCompetFerias
        rs = mvarCn.Execute(vSql)

        If rs.EOF = True Then
            fVerifFeriasCompet = False
        Else
            fVerifFeriasCompet = True
        End If

Saida:
        ' Saida is reached both on normal completion and from the error handler. The Nothing check
        ' covers the case where Execute failed before rs was assigned.
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

Err_Verificar:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, Nothing, "Verifica Férias Competência")
        Resume Saida

    End Function
    ''' <summary>
    ''' Must follow MontaSetSelColet, because sMoveDadosSelColet reads mte and pff columns that only
    ''' that query selects. Callers loop until Retorno becomes CR_ERR_NO_EXISTE.
    ''' </summary>
    Public Sub LeProximoSelColet()
        ' With errors skipped here, a failure in MoveNext is not passed to CR_TrataErros. Retorno
        ' then holds whatever the following steps set.
        On Error Resume Next

        If mvarDset Is Nothing Then
            mvarRetorno = CR77Lib.CR_ERR_NO_EXISTE
            Exit Sub
        End If
        With mvarDset
            .MoveNext()
            If .EOF = True Then
                mvarRetorno = CR77Lib.CR_ERR_NO_EXISTE
            Else
                Call sMoveDadosSelColet()
            End If
        End With

    End Sub
    WriteOnly Property LotacI() As String
        Set(ByVal pLotacI As String)
            mvarLotacI = pLotacI
        End Set
    End Property
    WriteOnly Property LotacF() As String
        Set(ByVal value As String)
            mvarLotacF = value
        End Set
    End Property
    ''' <summary>
    ''' Lists the external registrations of company pEmp that can receive a vacation schedule,
    ''' narrowed by whichever filter fields are set and ordered by mteNroMatrExterno. The first row
    ''' is copied into fields. Retorno becomes CR_RET_OK when a row is found, CR_ERR_NO_EXISTE when
    ''' none match, and CR_ERR_CANCELA on error.
    ''' </summary>
    Public Sub MontaSetSelColet(ByVal pEmp As String)
        Dim vSql As String = ""

        ' This check runs before the error handler is armed, so a missing connection shows a
        ' message box and returns CR_ERR_INVALIDO instead of going through CR_TrataErros.
        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oSelecRescisao:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = CR77Lib.CR_ERR_INVALIDO
            Exit Sub
        End If
        On Error GoTo Err_MontaSet

        ' The previous result is closed before the variable is replaced, because LeProximo and
        ' LeProximoSelColet share it.
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If

        vSql = "SELECT MATRICULA_EXTERNA.*, PESSOA_FIS_FUNC.pffPerAquisitivo "
        vSql = vSql & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_FIS_FUNC "
        ' The extra table is added to FROM only when an area is set. Its join conditions below are
        ' guarded by the same test, so the two must stay paired or the query becomes a cross join.
        If mvarCodArea <> "" Then
            vSql = vSql & " ,CAD_AREA_LOTACAO "
        End If
        ' MATRICULA_EXTERNA, PESSOA_FUNC and PESSOA_FIS_FUNC are all joined on the person code.
        vSql = vSql & " WHERE mtecodPessoa = pfuCodPessoa"
        vSql = vSql & " AND mtecodPessoa = pffCodPessoa"

        If mvarCodArea <> "" Then
            vSql = vSql & " AND CAD_AREA_LOTACAO.CodLotacao = pfuCodLotacao"
            ' The area table is matched on the company in CR77Lib.P_EmpLotac, not on pEmp. Each
            ' Replace doubles single quotes so a value containing ' stays inside its literal.
            vSql = vSql & " AND CAD_AREA_LOTACAO.CodEmpresa ='" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"
            vSql = vSql & " AND CAD_AREA_LOTACAO.CodArea = '" & Replace(mvarCodArea, "'", "''") & "'"
        End If
        vSql = vSql & " AND mteCodEmpresa='" & Replace(pEmp, "'", "''") & "'"

        ' A branch number of 0 or less leaves the branch out of the filter, so every branch of the
        ' company is listed.
        If mprfNroFilial > 0 Then
            vSql = vSql & " AND mteNroFilial=" & mprfNroFilial
        End If
        If mvarCodAgrupMatr <> "" Then
            vSql = vSql & " AND mteCodAgrupMatr='" & Replace(mvarCodAgrupMatr, "'", "''") & "'"
        End If

        'Data Admissão
        If mvarDtAdmissao <> "" Then
            vSql = vSql & " AND pfuDtInicioContrato "
            ' For example, Condicao=3 with DtAdmissaoCol set produces " AND pfuDtInicioContrato
            ' >= " followed by the date rendered by CR_FormatData for mvarTipoBanco.
            Select Case mvarCondicao
                Case 0
                    vSql = vSql & " = "
                Case 1
                    vSql = vSql & " > "
                Case 2
                    vSql = vSql & " < "
                Case 3
                    vSql = vSql & " >= "
                Case 4
                    vSql = vSql & " <= "
                Case 5
                    vSql = vSql & " <> "
            End Select
            vSql = vSql & CR77Lib.oLib.CR_FormatData(mvarDtAdmissao, mvarTipoBanco)
        End If
        'Dt Inicio PA

        If mvarDtInicioPA <> "" Then
            vSql = vSql & " AND pffPerAquisitivo "
            ' Works like the admission-date block, but uses CondicaoPA and the pffPerAquisitivo
            ' column.
            Select Case mvarCondicaoPA
                Case 0
                    vSql = vSql & " = "
                Case 1
                    vSql = vSql & " > "
                Case 2
                    vSql = vSql & " < "
                Case 3
                    vSql = vSql & " >= "
                Case 4
                    vSql = vSql & " <= "
                Case 5
                    vSql = vSql & " <> "
            End Select
            vSql = vSql & CR77Lib.oLib.CR_FormatData(mvarDtInicioPA, mvarTipoBanco)
        End If
        'Condição Lotação/Cargo por Pessoa ou por Matric

        If mvarTpContrato <> "" Then
            vSql = vSql & " AND pfuTipoContrato = '" & Replace(mvarTpContrato, "'", "''") & "'"
        End If
        If mvarLotacI <> "" Then
            ' The bounds are compared as text and inclusively. With LotacI "010" and LotacF "020",
            ' both "010" and "020" themselves are included.
            vSql = vSql & " AND pfuCodLotacao BETWEEN '" & Replace(mvarLotacI, "'", "''") & "' AND '" & Replace(mvarLotacF, "'", "''") & "'"
        End If
        If mvarCargoI <> "" Then
            vSql = vSql & " AND pffCodCargo BETWEEN '" & Replace(mvarCargoI, "'", "''") & "' AND '" & Replace(mvarCargoF, "'", "''") & "'"
        End If
        ' Rows with a non-zero mteCandidato or with mteUltSituacao '3' are always left out;
        ' MontaSet applies the same two conditions.
        vSql = vSql & " AND mteCandidato=0"
        vSql = vSql & " AND mteUltSituacao<>'3'"
        vSql = vSql & " ORDER BY mteNroMatrExterno ASC"

        mvarDset = mvarCn.Execute(vSql)
        ' An empty result sets CR_ERR_NO_EXISTE here, and the move routine is not called, so
        ' fields keep their earlier values.
        If mvarDset.EOF = True Then
            mvarRetorno = CR77Lib.CR_ERR_NO_EXISTE
            Exit Sub
        End If
        Call sMoveDadosSelColet()

        Exit Sub

Err_MontaSet:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, Nothing, "Método: MontaSetSelColet")
        mvarRetorno = CR77Lib.CR_ERR_CANCELA

    End Sub

    ''' <summary>
    ''' Copies the registration number, name, last situation and person code of the current row into
    ''' fields, turning NULL into 0 or "". pffPerAquisitivo is stored as InicPerAquisitivo, so
    ''' CodPessoa and InicPerAquisitivo then describe the candidate. Every other PROGRAMACAO_FERIAS
    ''' field keeps its previous value.
    ''' </summary>
    Private Sub sMoveDadosSelColet()
        On Error GoTo Err_MoveDados

        If mvarDset Is Nothing Then
            mvarRetorno = CR77Lib.CR_ERR_NO_EXISTE
            Exit Sub
        End If
        With mvarDset
            If .EOF = True Then
                mvarRetorno = CR77Lib.CR_ERR_NO_EXISTE
                Exit Sub
            End If

            'mprfNroMatrExterno
            If VB6VariantMethods.IsNull6(.Fields("mteNroMatrExterno").Value) Then
                mprfNroMatrExterno = 0
            Else
                mprfNroMatrExterno = .Fields("mteNroMatrExterno").Value
            End If

            'mvarNomeExtensoColet
            If VB6VariantMethods.IsNull6(.Fields("mteNomeExtenso").Value) Then
                mvarNomePessoa = ""
            Else
                mvarNomePessoa = .Fields("mteNomeExtenso").Value
            End If

            If VB6VariantMethods.IsNull6(.Fields("mteUltSituacao").Value) Then
                mvarUltSituacao = ""
            Else
                mvarUltSituacao = .Fields("mteUltSituacao").Value
            End If

            If VB6VariantMethods.IsNull6(.Fields("mteCodPessoa").Value) Then
                mprfCodPessoa = 0
            Else
                mprfCodPessoa = .Fields("mteCodPessoa").Value
            End If

            If VB6VariantMethods.IsNull6(.Fields("pffPerAquisitivo").Value) Then
                mprfInicPerAquisitivo = ""
            Else
                mprfInicPerAquisitivo = .Fields("pffPerAquisitivo").Value
            End If


        End With

        mvarRetorno = CR77Lib.CR_RET_OK
        Exit Sub

Err_MoveDados:
        Dim mResume As Short
        ' When CR_TrataErros returns vbIgnore, execution continues at the statement after the
        ' failing one and the remaining fields are still copied. Any other answer sets
        ' CR_ERR_CANCELA.
        mResume = CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, Nothing, "Método: MoveDadosSelColet")
        If mResume = vbIgnore Then
            Resume Next
        End If
        mvarRetorno = CR77Lib.CR_ERR_CANCELA

    End Sub
    WriteOnly Property CrgoF() As String
        Set(ByVal pCargoF As String)
            mvarCargoF = pCargoF
        End Set
    End Property
    WriteOnly Property CondicaoPA() As Short
        Set(ByVal value As Short)
            mvarCondicaoPA = value
        End Set
    End Property
    Property IdSelecao() As String
        Get
            IdSelecao = mprfIdSelecao
        End Get
        Set(ByVal pIdSelecao As String)
            mprfIdSelecao = pIdSelecao
        End Set
    End Property
    ''' <summary>
    ''' Deletes every row that carries this IdSelecao and CompetFerias and whose person has a
    ''' registration in CodEmpresa. Zero, one or many rows may go, and Retorno is CR_RET_OK in every
    ''' case where the statement runs.
    ''' </summary>
    Public Sub ExcluiColet()

        Dim vSql As String = ""

        On Error GoTo Err_Excluir

        vSql = "DELETE FROM PROGRAMACAO_FERIAS"
        vSql = vSql & " WHERE prfIdSelecao='" & Replace(mprfIdSelecao, "'", "''") & "'"
        vSql = vSql & " AND prfCompetFerias=" & mprfCompetFerias
        vSql = vSql & " AND prfCodPessoa IN (SELECT mteCodPessoa FROM MATRICULA_EXTERNA"
        vSql = vSql & " WHERE mteCodEmpresa = '" & Replace(mprfCodEmpresa, "'", "''") & "')"

        mvarCn.Execute(vSql, , -1)

        mvarRetorno = CR77Lib.CR_RET_OK

        Exit Sub

Err_Excluir:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, Nothing, "Método: Exclusão Coletiva")
        mvarRetorno = CR77Lib.CR_ERR_CANCELA

    End Sub
    WriteOnly Property CargoF() As String
        Set(ByVal pCargoF As String)
            mvarCargoF = pCargoF
        End Set
    End Property
    WriteOnly Property CargoI() As String
        Set(ByVal pCargoI As String)
            mvarCargoI = pCargoI
        End Set
    End Property
    ''' <summary>
    ''' Part of the row key used by Salva, Exclui and the single-row mode of MontaSet. In list mode,
    ''' a value above 0 restricts the list to this person and switches the competence filter to
    ''' &gt;=.
    ''' </summary>
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mprfCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mprfCodPessoa = Value
        End Set
    End Property
    Public Property InicPerAquisitivo() As String
        Get
            InicPerAquisitivo = mprfInicPerAquisitivo
        End Get
        Set(ByVal Value As String)
            mprfInicPerAquisitivo = Value
        End Set
    End Property
    Public Property FimPerAquisitivo() As String
        Get
            FimPerAquisitivo = mprfFimPerAquisitivo
        End Get
        Set(ByVal Value As String)
            mprfFimPerAquisitivo = Value
        End Set
    End Property
    Public Property NroPeriodoGozo() As Short
        Get
            NroPeriodoGozo = mprfNroPeriodoGozo
        End Get
        Set(ByVal Value As Short)
            mprfNroPeriodoGozo = Value
        End Set
    End Property
    Public Property InicUsofruicao() As String
        Get
            InicUsofruicao = mprfInicUsofruicao
        End Get
        Set(ByVal Value As String)
            mprfInicUsofruicao = Value
        End Set
    End Property
    Public Property FimUsofruicao() As String
        Get
            FimUsofruicao = mprfFimUsofruicao
        End Get
        Set(ByVal Value As String)
            mprfFimUsofruicao = Value
        End Set
    End Property
    Public Property DataRetorno() As String
        Get
            DataRetorno = mprfDataRetorno
        End Get
        Set(ByVal Value As String)
            mprfDataRetorno = Value
        End Set
    End Property
    Public Property AbonoPecuniario() As Short
        Get
            AbonoPecuniario = mprfAbonoPecuniario
        End Get
        Set(ByVal Value As Short)
            mprfAbonoPecuniario = Value
        End Set
    End Property
    Public Property Adto13Salario() As Short
        Get
            Adto13Salario = mprfAdto13Salario
        End Get
        Set(ByVal Value As Short)
            mprfAdto13Salario = Value
        End Set
    End Property
    Public Property DataPagamento() As String
        Get
            DataPagamento = mprfDataPagamento
        End Get
        Set(ByVal Value As String)
            mprfDataPagamento = Value
        End Set
    End Property
    Public Property DiasGozados() As Double
        Get
            DiasGozados = mprfDiasGozados
        End Get
        Set(ByVal Value As Double)
            mprfDiasGozados = Value
        End Set
    End Property
    Public Property DiasAbono() As Double
        Get
            DiasAbono = mprfDiasAbono
        End Get
        Set(ByVal Value As Double)
            mprfDiasAbono = Value
        End Set
    End Property
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mprfCodEmpresa
        End Get
        Set(ByVal Value As String)
            mprfCodEmpresa = Value
        End Set
    End Property
    Public Property NroFilial() As Short
        Get
            NroFilial = mprfNroFilial
        End Get
        Set(ByVal Value As Short)
            mprfNroFilial = Value
        End Set
    End Property
    Public Property NroMatrExterno() As Integer
        Get
            NroMatrExterno = mprfNroMatrExterno
        End Get
        Set(ByVal Value As Integer)
            mprfNroMatrExterno = Value
        End Set
    End Property
    Public Property NroRegistro() As Integer
        Get
            NroRegistro = mprfNroRegistro
        End Get
        Set(ByVal Value As Integer)
            mprfNroRegistro = Value
        End Set
    End Property
    Public Property DiasSaldo() As Double
        Get
            DiasSaldo = mprfDiasSaldo
        End Get
        Set(ByVal Value As Double)
            mprfDiasSaldo = Value
        End Set
    End Property
    Public Property DiasAntecipacao() As Double
        Get
            DiasAntecipacao = mprfDiasAntecipacao
        End Get
        Set(ByVal Value As Double)
            mprfDiasAntecipacao = Value
        End Set
    End Property
    ''' <summary>
    ''' Used as = or &gt;= in MontaSet depending on CodPessoa, and as an exact match in
    ''' fVerifFeriasCompet and ExcluiColet.
    ''' </summary>
    Public Property CompetFerias() As Integer
        Get
            CompetFerias = mprfCompetFerias
        End Get
        Set(ByVal Value As Integer)
            mprfCompetFerias = Value
        End Set
    End Property
    Public Property TrataPAQIncompleto() As Short
        Get
            TrataPAQIncompleto = mprfTrataPAQIncompleto
        End Get
        Set(ByVal Value As Short)
            mprfTrataPAQIncompleto = Value
        End Set
    End Property
    Public Property CalculoCfProgramacao() As Short
        Get
            CalculoCfProgramacao = mprfCalculoCfProgramacao
        End Get
        Set(ByVal Value As Short)
            mprfCalculoCfProgramacao = Value
        End Set
    End Property
    Public Property DireitoApurado() As Double
        Get
            DireitoApurado = mprfDireitoApurado
        End Get
        Set(ByVal Value As Double)
            mprfDireitoApurado = Value
        End Set
    End Property
    Public ReadOnly Property NomeExtenso() As String
        Get
            NomeExtenso = mvarNomePessoa
        End Get
    End Property
    ''' <summary>
    ''' A list-mode filter for MontaSet. Assigning BD clears it, so it must be set after BD.
    ''' </summary>
    Property CodLotacao() As String
        Get
            CodLotacao = mvarCodLotacao
        End Get
        Set(ByVal Value As String)
            mvarCodLotacao = Value
        End Set
    End Property
    Public Property Status() As Short
        Get
            Status = mprfStatus
        End Get
        Set(ByVal value As Short)
            mprfStatus = value
        End Set
    End Property
    Public Property DataFimEstabilidade() As String
        Get
            DataFimEstabilidade = mprfDataFimEstabilidade
        End Get
        Set(ByVal value As String)
            mprfDataFimEstabilidade = value
        End Set
    End Property
    Public Property AdtoSalario() As Short
        Get
            AdtoSalario = mprfAdtoSalario
        End Get
        Set(ByVal value As Short)
            mprfAdtoSalario = value
        End Set
    End Property
    Public Property AdtoNroParcelasDesc() As Short
        Get
            AdtoNroParcelasDesc = mprfAdtoNroParcelasDesc
        End Get
        Set(ByVal value As Short)
            mprfAdtoNroParcelasDesc = value
        End Set
    End Property
    Public Property AdtoCompetIniDesc() As Integer
        Get
            AdtoCompetIniDesc = mprfAdtoCompetIniDesc
        End Get
        Set(ByVal value As Integer)
            mprfAdtoCompetIniDesc = value
        End Set
    End Property
    WriteOnly Property CodAgrupMatric() As String
        Set(ByVal value As String)
            mvarCodAgrupMatr = value
        End Set
    End Property
    ReadOnly Property QHSemanal() As Single
        Get
            QHSemanal = mvarQHSemanal
        End Get
    End Property
    ReadOnly Property TipoJornada() As Short
        Get
            TipoJornada = mvarTipoJornada
        End Get
    End Property
    ReadOnly Property DataAdmissao() As String
        Get
            DataAdmissao = mvarDataAdmissao
        End Get
    End Property
    Property CodArea() As String
        Get
            CodArea = mvarCodArea
        End Get
        Set(ByVal Value As String)
            mvarCodArea = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning a connection also sets TotalSet to True and clears CodLotacao. Set BD first, then
    ''' TotalSet and CodLotacao, or those later values are lost.
    ''' </summary>
    Property BD() As ADODB.Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            mvarCn = Value
            mvarTotalSet = True
            mvarCodLotacao = ""
        End Set
    End Property
    ''' <summary>
    ''' Reports the code stored by the last method that wrote mvarRetorno.
    ''' </summary>
    ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property
    WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property
    WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property
    ''' <summary>
    ''' Loads PROGRAMACAO_FERIAS rows joined to the registration, person and function tables for
    ''' CodEmpresa, skipping candidates and situation '3'. It is further narrowed by IdSelecao when
    ''' set and by the security restriction. TotalSet then picks either the filtered list or an
    ''' exact lookup on CodPessoa, InicPerAquisitivo and NroPeriodoGozo, and the first row is copied
    ''' by sMoveDados.
    ''' </summary>
    Public Sub MontaSet()

        Dim vSql As String = ""
        Dim vRestricao As String = ""

        ' This check runs before the error handler is armed, so a missing connection gives a
        ' message box and CR_ERR_INVALIDO.
        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oProgFerias:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = CR77Lib.CR_ERR_INVALIDO
            Exit Sub
        End If
        On Error GoTo Err_MontaSet

        If Not mvarDset Is Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If

        vSql = "SELECT PROGRAMACAO_FERIAS.*,mteNomeExtenso"
        vSql = vSql & " FROM PROGRAMACAO_FERIAS, MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS "
        vSql = vSql & " WHERE mteCodEmpresa='" & Replace(mprfCodEmpresa, "'", "''") & "'"
        vSql = vSql & " AND mteCandidato=0"
        vSql = vSql & " AND mteCodPessoa=prfCodPessoa"
        vSql = vSql & " AND mteUltSituacao<>'3'"
        If mprfIdSelecao <> "" Then
            vSql = vSql & " AND prfIdSelecao='" & Replace(mprfIdSelecao, "'", "''") & "'"
        End If
        vSql = vSql & " AND mteCodPessoa=pfuCodPessoa"
        vSql = vSql & " AND mteCodPessoa=pesCodPessoa"

        'RESTRIÇÃO POR SEGURANÇA
        vRestricao = CR77Lib.CR_GetSqlAplRestricao(CR77LibLogin.HSIS.CodEmpresa, "mteNroFilial", "pfuCodLotacao", CR77Lib.oModObj.CR_TipoRestricao)
        vSql = vSql & vRestricao

        If mvarTotalSet = True Then
            If mprfCodPessoa > 0 Then
                vSql = vSql & " AND prfCodPessoa=" & mprfCodPessoa
            End If

            If mvarCodLotacao <> "" Then
                vSql = vSql & " AND pfuCodLotacao='" & Replace(mvarCodLotacao, "'", "''") & "'"
            End If

            ' For example, CodPessoa 0 with CompetFerias c adds "prfCompetFerias =c", while
            ' CodPessoa 15 adds ">=c", so later competences of that person are returned too.
            If mprfCodPessoa > 0 Then        'se pessoa maior que zero, vejo as próximas ferias.... foram feitas no ano anterior
                vSql = vSql & " AND prfCompetFerias >=" & mprfCompetFerias
            Else
                'se entrei para ver apenas as ferias daquele ano, somente as ferias dele
                vSql = vSql & " AND prfCompetFerias =" & mprfCompetFerias
            End If

            ' In list mode, branch and agrupamento are always applied, unlike in MontaSetSelColet.
            ' Branch 0 therefore matches only mteNroFilial=0, and an empty CodAgrupMatric matches
            ' only ''.
            vSql = vSql & " AND mteNroFilial=" & mprfNroFilial
            vSql = vSql & " AND mteCodAgrupMatr='" & Replace(mvarCodAgrupMatr, "'", "''") & "'"
            ' Rows are grouped per person, with the newest acquisition period first and enjoyment
            ' periods in ascending order within it.
            vSql = vSql & " ORDER BY prfCodPessoa ASC,prfInicPerAquisitivo DESC, prfNroPeriodoGozo ASC"
        Else
            ' In single-row mode the IdSelecao and restriction filters added above still apply, so
            ' a row outside them is reported as CR_ERR_NO_EXISTE.
            vSql = vSql & " AND prfCodPessoa=" & mprfCodPessoa
            vSql = vSql & " AND prfInicPerAquisitivo=" & CR77Lib.oLib.CR_FormatData(mprfInicPerAquisitivo, mvarTipoBanco)
            vSql = vSql & " AND prfNroPeriodoGozo=" & mprfNroPeriodoGozo
        End If

        mvarDset = mvarCn.Execute(vSql)
        If mvarDset.EOF = True Then
            mvarRetorno = CR77Lib.CR_ERR_NO_EXISTE
            Exit Sub
        End If
        Call sMoveDados()
        Exit Sub

Err_MontaSet:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, Nothing, "Método: MontaSet")
        mvarRetorno = CR77Lib.CR_ERR_CANCELA
    End Sub

    ''' <summary>
    ''' Sets weekly hours to 44, journey type to 0 and admission date to "", then overwrites them
    ''' from the first matching row for CodPessoa within company pEmp. When no row matches, the
    ''' defaults remain. Retorno is not changed.
    ''' </summary>
    Public Sub BuscaDados(ByVal pEmp As String)
        ' *---------------------------------------------------------------------------
        ' | Rotina para buscar dados que não fazem parte da Classe
        ' *---------------------------------------------------------------------------

        Dim vSql As String
        Dim rs As ADODB.Recordset

        On Error GoTo Err_BuscaDados

        vSql = "SELECT PU.pfuDtInicioContrato,GH.CHSemanal,H.TipoJornada "
        mvarQHSemanal = 44
        mvarTipoJornada = 0
        mvarDataAdmissao = ""
        vSql = vSql & " FROM PESSOA_FUNC PU,PESSOA_FIS_FUNC PF,RGL_HORARIO H, RGL_GRUPO_HORARIO GH"
        vSql = vSql & " WHERE PU.pfuCodPessoa=PF.pffCodPessoa"
        vSql = vSql & " AND PF.pffCodHorario=H.CodHorario"
        vSql = vSql & " AND H.CodEmpresa=GH.CodEmpresa"
        vSql = vSql & " AND H.CodGrupo=GH.CodGrupo "
        vSql = vSql & " AND H.CodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        vSql = vSql & " AND PF.pffCodPessoa = " & mprfCodPessoa

        rs = mvarCn.Execute(vSql)
        If rs.EOF = False Then
            ' The "0 &" prefix makes a NULL column read as "0". A value of 40 becomes "040", and
            ' its numeric conversion is still 40.
            mvarQHSemanal = CR77Lib.oLib.CR_fFormataValor(0 & rs.Fields("CHSemanal").Value)
            mvarTipoJornada = 0 & rs.Fields("TipoJornada").Value
            ' Concatenating with "" turns a NULL date into an empty string instead of failing.
            mvarDataAdmissao = "" & rs.Fields("pfuDtInicioContrato").Value
        End If

Saida:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing

        Exit Sub

Err_BuscaDados:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, Nothing, "Método: BuscaDados")
        ' On error the handler reports it and Resume Saida still closes rs, while the fields keep
        ' whatever values they had reached.
        Resume Saida
    End Sub

    ''' <summary>
    ''' Saves the current fields under their key. If no row exists and pModo is CR_MOA_ALTERACAO,
    ''' Retorno becomes CR_ERR_NOEXISTIR. If no row exists and pModo is anything else, the row is
    ''' inserted. If a row exists and pModo is CR_MOA_INCLUSAO, Retorno becomes CR_ERR_EXISTIR. If a
    ''' row exists and pModo is anything else, the row is updated, so any other mode value means
    ''' insert or update.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        Dim vSql As String = ""
        Dim rs As ADODB.Recordset

        On Error GoTo Err_Salva

        'Verifica
        vSql = "SELECT * FROM PROGRAMACAO_FERIAS"
        vSql = vSql & " WHERE prfCodPessoa=" & mprfCodPessoa
        vSql = vSql & " AND prfInicPerAquisitivo=" & CR77Lib.oLib.CR_FormatData(mprfInicPerAquisitivo, mvarTipoBanco)
        vSql = vSql & " AND prfNroPeriodoGozo=" & mprfNroPeriodoGozo
        rs = mvarCn.Execute(vSql)

        If rs.EOF = True Then
            If pModo = CR77Lib.CR_MOA_ALTERACAO Then
                mvarRetorno = CR77Lib.CR_ERR_NOEXISTIR
                GoTo Saida
            Else
                pModo = CR77Lib.CR_MOA_INCLUSAO
            End If
        Else
            If pModo <> CR77Lib.CR_MOA_INCLUSAO Then
                pModo = CR77Lib.CR_MOA_ALTERACAO
            Else
                mvarRetorno = CR77Lib.CR_ERR_EXISTIR
                GoTo Saida
            End If
        End If

        If pModo = CR77Lib.CR_MOA_INCLUSAO Then 'Inclusão
            vSql = "INSERT INTO PROGRAMACAO_FERIAS"

            vSql = vSql & "(prfCodPessoa,prfInicPerAquisitivo,prfNroPeriodoGozo,prfFimPerAquisitivo,"
            vSql = vSql & "prfInicUsofruicao,prfFimUsofruicao,prfDataRetorno,prfAbonoPecuniario,"
            vSql = vSql & "prfAdto13Salario,prfDataPagamento,prfDiasGozados,prfDiasAbono,prfCodEmpresa,"
            vSql = vSql & "prfNroFilial,prfNroMatrExterno,prfNroRegistro,prfDiasSaldo,"
            vSql = vSql & "prfDiasAntecipacao,prfCompetFerias,prfTrataPAQIncompleto,"
            vSql = vSql & "prfCalculoCfProgramacao,prfDireitoApurado,"
            vSql = vSql & "prfIdSelecao,prfStatus"
            vSql = vSql & ",prfDataFimEstabilidade"
            ' The same CustomID test guards the column list, the value list, the UPDATE and
            ' sMoveDados, so the names and values stay aligned.
            If CR77LibLogin.HSIS.CustomID = "CST0139" Then
                vSql = vSql & ",prfAdtoSalario"
                vSql = vSql & ",prfAdtoNroParcelasDesc"
                vSql = vSql & ",prfAdtoCompetIniDesc"
            End If
            vSql = vSql & ") VALUES ("
            vSql = vSql & mprfCodPessoa & ","
            ' Dates are rendered with CR_FormatDataEdit and day counts with CR_DesformatVlr. The
            ' values must stay in the same order as the column list above.
            vSql = vSql & CR77Lib.oLib.CR_FormatDataEdit(mprfInicPerAquisitivo, mvarTipoBanco, "") & ","
            vSql = vSql & mprfNroPeriodoGozo & ","
            vSql = vSql & CR77Lib.oLib.CR_FormatDataEdit(mprfFimPerAquisitivo, mvarTipoBanco, "") & ","
            vSql = vSql & CR77Lib.oLib.CR_FormatDataEdit(mprfInicUsofruicao, mvarTipoBanco, "") & ","
            vSql = vSql & CR77Lib.oLib.CR_FormatDataEdit(mprfFimUsofruicao, mvarTipoBanco, "") & ","
            vSql = vSql & CR77Lib.oLib.CR_FormatDataEdit(mprfDataRetorno, mvarTipoBanco, "") & ","
            vSql = vSql & mprfAbonoPecuniario & ","
            vSql = vSql & mprfAdto13Salario & ","
            vSql = vSql & CR77Lib.oLib.CR_FormatDataEdit(mprfDataPagamento, mvarTipoBanco, "") & ","
            vSql = vSql & CR77Lib.oLib.CR_DesformatVlr(mprfDiasGozados) & ","
            vSql = vSql & CR77Lib.oLib.CR_DesformatVlr(mprfDiasAbono) & ","
            vSql = vSql & "'" & Replace(mprfCodEmpresa, "'", "''") & "',"
            vSql = vSql & mprfNroFilial & ","
            vSql = vSql & mprfNroMatrExterno & ","
            vSql = vSql & mprfNroRegistro & ","
            vSql = vSql & CR77Lib.oLib.CR_DesformatVlr(mprfDiasSaldo) & ","
            vSql = vSql & CR77Lib.oLib.CR_DesformatVlr(mprfDiasAntecipacao) & ","
            vSql = vSql & mprfCompetFerias & ","
            vSql = vSql & mprfTrataPAQIncompleto & ","
            vSql = vSql & mprfCalculoCfProgramacao & ","
            vSql = vSql & CR77Lib.oLib.CR_DesformatVlr(mprfDireitoApurado) & ","
            vSql = vSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mprfIdSelecao) & "',"
            vSql = vSql & mprfStatus
            ' A blank or whitespace date becomes the keyword NULL rather than a formatted empty
            ' date.
            vSql = vSql & "," & IIf(Trim(mprfDataFimEstabilidade) = "", "NULL", CR77Lib.oLib.CR_FormatDataEdit(mprfDataFimEstabilidade, mvarTipoBanco, ""))
            If CR77LibLogin.HSIS.CustomID = "CST0139" Then
                vSql = vSql & "," & mprfAdtoSalario
                vSql = vSql & "," & mprfAdtoNroParcelasDesc
                vSql = vSql & "," & mprfAdtoCompetIniDesc
            End If
            vSql = vSql & ")"
        Else
            ' The three key columns are not in SET, because they locate the row. Changing a key
            ' therefore means calling Exclui under the old key and Salva under the new one.
            vSql = "UPDATE PROGRAMACAO_FERIAS "
            vSql = vSql & "SET prfFimPerAquisitivo=" & CR77Lib.oLib.CR_FormatDataEdit(mprfFimPerAquisitivo, mvarTipoBanco, "") & ","
            vSql = vSql & "prfInicUsofruicao=" & CR77Lib.oLib.CR_FormatDataEdit(mprfInicUsofruicao, mvarTipoBanco, "") & ","
            vSql = vSql & "prfFimUsofruicao=" & CR77Lib.oLib.CR_FormatDataEdit(mprfFimUsofruicao, mvarTipoBanco, "") & ","
            vSql = vSql & "prfDataRetorno=" & CR77Lib.oLib.CR_FormatDataEdit(mprfDataRetorno, mvarTipoBanco, "") & ","
            vSql = vSql & "prfAbonoPecuniario=" & mprfAbonoPecuniario & ","
            vSql = vSql & "prfAdto13Salario=" & mprfAdto13Salario & ","
            vSql = vSql & "prfDataPagamento=" & CR77Lib.oLib.CR_FormatDataEdit(mprfDataPagamento, mvarTipoBanco, "") & ","
            vSql = vSql & "prfDiasGozados=" & CR77Lib.oLib.CR_DesformatVlr(mprfDiasGozados) & ","
            vSql = vSql & "prfDiasAbono=" & CR77Lib.oLib.CR_DesformatVlr(mprfDiasAbono) & ","
            vSql = vSql & "prfCodEmpresa='" & Replace(mprfCodEmpresa, "'", "''") & "',"
            vSql = vSql & "prfNroFilial=" & mprfNroFilial & ","
            vSql = vSql & "prfNroMatrExterno=" & mprfNroMatrExterno & ","
            vSql = vSql & "prfNroRegistro=" & mprfNroRegistro & ","
            vSql = vSql & "prfDiasSaldo=" & CR77Lib.oLib.CR_DesformatVlr(mprfDiasSaldo) & ","
            vSql = vSql & "prfDiasAntecipacao=" & CR77Lib.oLib.CR_DesformatVlr(mprfDiasAntecipacao) & ","
            vSql = vSql & "prfCompetFerias=" & mprfCompetFerias & ","
            vSql = vSql & "prfTrataPAQIncompleto=" & mprfTrataPAQIncompleto & ","
            vSql = vSql & "prfCalculoCfProgramacao=" & mprfCalculoCfProgramacao & ","
            vSql = vSql & "prfDireitoApurado=" & CR77Lib.oLib.CR_DesformatVlr(mprfDireitoApurado) & ","
            vSql = vSql & "prfIdSelecao ='" & CR77Lib.oLib.CR_fCheckTexto(mprfIdSelecao) & "',"
            vSql = vSql & "prfStatus = " & mprfStatus
            vSql = vSql & ",prfDataFimEstabilidade = " & IIf(Trim(mprfDataFimEstabilidade) = "", "NULL", CR77Lib.oLib.CR_FormatDataEdit(mprfDataFimEstabilidade, mvarTipoBanco, ""))
            If CR77LibLogin.HSIS.CustomID = "CST0139" Then
                vSql = vSql & ", prfAdtoSalario = " & mprfAdtoSalario
                vSql = vSql & ", prfAdtoNroParcelasDesc = " & mprfAdtoNroParcelasDesc
                vSql = vSql & ", prfAdtoCompetIniDesc = " & mprfAdtoCompetIniDesc
            End If
            ' The WHERE clause uses CR_FormatData, the same as the existence check above, so both
            ' statements address the same row.
            vSql = vSql & " WHERE prfCodPessoa=" & mprfCodPessoa
            vSql = vSql & " AND prfInicPerAquisitivo=" & CR77Lib.oLib.CR_FormatData(mprfInicPerAquisitivo, mvarTipoBanco)
            vSql = vSql & " AND prfNroPeriodoGozo=" & mprfNroPeriodoGozo
        End If
        mvarCn.Execute(vSql, , -1)
        mvarRetorno = CR77Lib.CR_RET_OK

Saida:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Sub

Err_Salva:
        ' The failing SQL text is added to the message. Resume Saida then closes the
        ' existence-check recordset on the error path too.
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description & "  Sql.: " & vSql, Nothing, "Método: Salva")
        mvarRetorno = CR77Lib.CR_ERR_CANCELA
        Resume Saida

    End Sub
    ''' <summary>
    ''' Copies the current row's PROGRAMACAO_FERIAS columns and mteNomeExtenso into fields, turning
    ''' NULL into 0 or "". Day counts pass through CR_fFormataValor. It reads prf columns only, so
    ''' it pairs with MontaSet and not with MontaSetSelColet.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo Err_MoveDados

        If mvarDset Is Nothing Then
            mvarRetorno = CR77Lib.CR_ERR_NO_EXISTE
            Exit Sub
        End If
        With mvarDset
            If .EOF = True Then
                mvarRetorno = CR77Lib.CR_ERR_NO_EXISTE
                Exit Sub
            End If

            'mvarNomeExtenso
            mvarNomePessoa = "" & .Fields("mteNomeExtenso").Value

            'prfCodPessoa
            If VB6VariantMethods.IsNull6(.Fields("prfCodPessoa").Value) Then
                mprfCodPessoa = 0
            Else
                mprfCodPessoa = .Fields("prfCodPessoa").Value
            End If

            'prfInicPerAquisitivo
            If VB6VariantMethods.IsNull6(.Fields("prfInicPerAquisitivo").Value) Then
                mprfInicPerAquisitivo = ""
            Else
                mprfInicPerAquisitivo = .Fields("prfInicPerAquisitivo").Value
            End If

            'prfFimPerAquisitivo
            If VB6VariantMethods.IsNull6(.Fields("prfFimPerAquisitivo").Value) Then
                mprfFimPerAquisitivo = ""
            Else
                mprfFimPerAquisitivo = .Fields("prfFimPerAquisitivo").Value
            End If

            'prfNroPeriodoGozo
            If VB6VariantMethods.IsNull6(.Fields("prfNroPeriodoGozo").Value) Then
                mprfNroPeriodoGozo = 0
            Else
                mprfNroPeriodoGozo = .Fields("prfNroPeriodoGozo").Value
            End If

            'prfInicUsofruicao
            If VB6VariantMethods.IsNull6(.Fields("prfInicUsofruicao").Value) Then
                mprfInicUsofruicao = ""
            Else
                mprfInicUsofruicao = .Fields("prfInicUsofruicao").Value
            End If

            'prfFimUsofruicao
            If VB6VariantMethods.IsNull6(.Fields("prfFimUsofruicao").Value) Then
                mprfFimUsofruicao = ""
            Else
                mprfFimUsofruicao = .Fields("prfFimUsofruicao").Value
            End If

            'prfDataRetorno
            If VB6VariantMethods.IsNull6(.Fields("prfDataRetorno").Value) Then
                mprfDataRetorno = ""
            Else
                mprfDataRetorno = .Fields("prfDataRetorno").Value
            End If

            'prfAbonoPecuniario
            If VB6VariantMethods.IsNull6(.Fields("prfAbonoPecuniario").Value) Then
                mprfAbonoPecuniario = 0
            Else
                mprfAbonoPecuniario = .Fields("prfAbonoPecuniario").Value
            End If

            'prfAdto13Salario
            If VB6VariantMethods.IsNull6(.Fields("prfAdto13Salario").Value) Then
                mprfAdto13Salario = 0
            Else
                mprfAdto13Salario = .Fields("prfAdto13Salario").Value
            End If

            'prfDataPagamento
            If VB6VariantMethods.IsNull6(.Fields("prfDataPagamento").Value) Then
                mprfDataPagamento = ""
            Else
                mprfDataPagamento = .Fields("prfDataPagamento").Value
            End If

            'prfDiasGozados
            If VB6VariantMethods.IsNull6(.Fields("prfDiasGozados").Value) Then
                mprfDiasGozados = 0.0#
            Else
                mprfDiasGozados = CR77Lib.oLib.CR_fFormataValor(.Fields("prfDiasGozados").Value)
            End If

            'prfDiasAbono
            If VB6VariantMethods.IsNull6(.Fields("prfDiasAbono").Value) Then
                mprfDiasAbono = 0.0#
            Else
                mprfDiasAbono = CR77Lib.oLib.CR_fFormataValor(.Fields("prfDiasAbono").Value)
            End If

            'prfCodEmpresa
            If VB6VariantMethods.IsNull6(.Fields("prfCodEmpresa").Value) Then
                mprfCodEmpresa = ""
            Else
                mprfCodEmpresa = .Fields("prfCodEmpresa").Value
            End If

            'prfNroFilial
            If VB6VariantMethods.IsNull6(.Fields("prfNroFilial").Value) Then
                mprfNroFilial = 0
            Else
                mprfNroFilial = .Fields("prfNroFilial").Value
            End If

            'prfNroMatrExterno
            If VB6VariantMethods.IsNull6(.Fields("prfNroMatrExterno").Value) Then
                mprfNroMatrExterno = 0
            Else
                mprfNroMatrExterno = .Fields("prfNroMatrExterno").Value
            End If

            'prfNroRegistro
            If VB6VariantMethods.IsNull6(.Fields("prfNroRegistro").Value) Then
                mprfNroRegistro = 0
            Else
                mprfNroRegistro = .Fields("prfNroRegistro").Value
            End If

            'prfDiasSaldo
            If VB6VariantMethods.IsNull6(.Fields("prfDiasSaldo").Value) Then
                mprfDiasSaldo = 0.0#
            Else
                mprfDiasSaldo = CR77Lib.oLib.CR_fFormataValor(.Fields("prfDiasSaldo").Value)
            End If

            'prfDiasAntecipacao
            If VB6VariantMethods.IsNull6(.Fields("prfDiasAntecipacao").Value) Then
                mprfDiasAntecipacao = 0.0#
            Else
                mprfDiasAntecipacao = CR77Lib.oLib.CR_fFormataValor(.Fields("prfDiasAntecipacao").Value)
            End If

            'prfCompetFerias
            If VB6VariantMethods.IsNull6(.Fields("prfCompetFerias").Value) Then
                mprfCompetFerias = 0
            Else
                mprfCompetFerias = .Fields("prfCompetFerias").Value
            End If

            'prfTrataPAQIncompleto
            mprfTrataPAQIncompleto = 0 & .Fields("prfTrataPAQIncompleto").Value

            'prfCalculoCfProgramacao
            mprfCalculoCfProgramacao = 0 & .Fields("prfCalculoCfProgramacao").Value

            'prfIdSelecao
            If VB6VariantMethods.IsNull6(.Fields("prfIdSelecao").Value) Then
                mprfIdSelecao = ""
            Else
                mprfIdSelecao = .Fields("prfIdSelecao").Value
            End If

            'prfStatus
            mprfStatus = 0 & .Fields("prfStatus").Value

            'prfDataFimEstabilidade
            mprfDataFimEstabilidade = "" & .Fields("prfDataFimEstabilidade").Value

            ' Read only under the same CustomID test used by Salva. Otherwise the three fields
            ' keep their previous values.
            If CR77LibLogin.HSIS.CustomID = "CST0139" Then
                mprfAdtoSalario = 0 & .Fields("prfAdtoSalario").Value
                mprfAdtoNroParcelasDesc = 0 & .Fields("prfAdtoNroParcelasDesc").Value
                mprfAdtoCompetIniDesc = 0 & .Fields("prfAdtoCompetIniDesc").Value
            End If
        End With

        mvarRetorno = CR77Lib.CR_RET_OK
        Exit Sub

Err_MoveDados:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, Nothing, "Método: MoveDados")
        mvarRetorno = CR77Lib.CR_ERR_CANCELA

    End Sub
    WriteOnly Property TpContrato() As String
        Set(ByVal pTpContrato As String)
            mvarTpContrato = pTpContrato
        End Set
    End Property
    ReadOnly Property UltSituacao() As String
        Get
            UltSituacao = mvarUltSituacao
        End Get
    End Property
    ''' <summary>
    ''' Deletes the single row identified by CodPessoa, InicPerAquisitivo and NroPeriodoGozo. When
    ''' no row matches, nothing is removed and Retorno is still CR_RET_OK.
    ''' </summary>
    Public Sub Exclui()

        Dim vSql As String = ""

        On Error GoTo Err_Excluir

        vSql = "DELETE FROM PROGRAMACAO_FERIAS"
        vSql = vSql & " WHERE prfCodPessoa=" & mprfCodPessoa
        vSql = vSql & " AND prfInicPerAquisitivo=" & CR77Lib.oLib.CR_FormatData(mprfInicPerAquisitivo, mvarTipoBanco)
        vSql = vSql & " AND prfNroPeriodoGozo=" & mprfNroPeriodoGozo

        mvarCn.Execute(vSql, , -1)

        mvarRetorno = CR77Lib.CR_RET_OK

        Exit Sub

Err_Excluir:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, Nothing, "Método: Exclui")
        mvarRetorno = CR77Lib.CR_ERR_CANCELA

    End Sub
    ''' <summary>
    ''' Advances the recordset opened by MontaSet and copies the next row with sMoveDados.
    ''' CR_ERR_NO_EXISTE marks the end of the list.
    ''' </summary>
    Public Sub LeProximo()
        On Error Resume Next

        If mvarDset Is Nothing Then
            mvarRetorno = CR77Lib.CR_ERR_NO_EXISTE
            Exit Sub
        End If
        With mvarDset
            .MoveNext()
            If .EOF = True Then
                mvarRetorno = CR77Lib.CR_ERR_NO_EXISTE
            Else
                Call sMoveDados()
            End If
        End With

    End Sub
    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Closes the held recordset, ignoring errors. The connection is not closed because it belongs
    ''' to whoever assigned BD.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
        End If
        mvarDset = Nothing

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Closes the recordset through Dispose(True). The disposing flag is not examined.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
