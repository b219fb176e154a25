' Exposes the columns of RUBRICA and RUBRICA_ESOCIAL_PROCESSOS as properties over private fields,
' and fills them by running SQL on an ADODB connection given through BD. Each MontaSet method
' builds its filter from fields the caller set beforehand (company, code, type, composition,
' option flags), runs the query, keeps the recordset in mvarDset or mvarDaux, and passes it to an
' sMoveDados routine that loads the first row. The caller sets BD and the filter properties, calls
' one MontaSet method, then reads Retorno and the properties. Failures are shown through oErr or
' MsgBox6 and recorded in mvarRetorno as 1 or 2. MontaSetESocial and MontaSetTfr send their SQL
' through the oSQL translator and run the text it returns.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods



Partial Friend Class o76Rubricas : Implements IDisposable
    'Manut do SET de Rubricas
    '---------------------------------------------------------------------------------------
    'Property Variables

    Public Property ESTipoProcesso9FGTS() As Short
        Get
            ' Each getter and setter below only copies between the property and its field, with no
            ' check or conversion, so any Short code is stored as given.
            ESTipoProcesso9FGTS = mrubESTipoProcesso9FGTS
        End Get
        Set(ByVal Value As Short)
            mrubESTipoProcesso9FGTS = Value
        End Set
    End Property

    ''' <summary>
    ''' The suffix-9 FGTS and SIND pairs have their own fields, apart from the unsuffixed
    ''' ESTipoProcessoFGTS and ESNroProcessoFGTS below. MontaSetESocial selects both the plain and
    ''' the numbered process columns from RUBRICA_ESOCIAL_PROCESSOS.
    ''' </summary>
    Public Property ESNroProcesso9FGTS() As String
        Get
            ESNroProcesso9FGTS = mrubESNroProcesso9FGTS
        End Get
        Set(ByVal Value As String)
            mrubESNroProcesso9FGTS = Value
        End Set
    End Property

    'UPGRADE_NOTE (#2061): Property Let ESTipoProcesso9SIND() (bStatClass) foi atualizada para descartar o valor array ByRef. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="93BA9991-2BC7-4B39-998A-CF41507E8235"'
    Public Property ESTipoProcesso9SIND() As Short
        Get
            ESTipoProcesso9SIND = mrubESTipoProcesso9SIND
        End Get
        Set(ByVal Value As Short)
            mrubESTipoProcesso9SIND = Value
        End Set
    End Property

    'UPGRADE_NOTE (#2061): Property Let ESNroProcesso9SIND() (bStatClass) foi atualizada para descartar o valor array ByRef. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="93BA9991-2BC7-4B39-998A-CF41507E8235"'
    Public Property ESNroProcesso9SIND() As String
        Get
            ESNroProcesso9SIND = mrubESNroProcesso9SIND
        End Get
        Set(ByVal Value As String)
            mrubESNroProcesso9SIND = Value
        End Set
    End Property

#Region " Propriedades "

    'local variable(s) to hold property value(s)
    Public Property BD() As ADODB.Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' Setting a connection also resets the mode to 0. Set Modo after BD, because a mode
            ' set before a new BD assignment is lost.
            mvarCn = Value
            mvarModo = 0
        End Set
    End Property

    ''' <summary>
    ''' Denominacao is the search text for MontaSetDescr. It goes into a LIKE pattern with its
    ''' single quotes doubled.
    ''' </summary>
    Public Property Denominacao() As String
        Get
            Denominacao = mrubDenominacao
        End Get
        Set(ByVal Value As String)
            mrubDenominacao = Value
        End Set
    End Property

    ''' <summary>
    ''' CodFolha is exposed here, but MontaSetPrior takes the payroll type as its pCodFol argument
    ''' and does not read this field.
    ''' </summary>
    Public Property CodFolha() As String
        Get
            CodFolha = mtfrCodFolha
        End Get
        Set(ByVal Value As String)
            mtfrCodFolha = Value
        End Set
    End Property
    ''' <summary>
    ''' Read-only: only code inside the class can change mtfrDenomRotina.
    ''' </summary>
    Public ReadOnly Property DenomRotina() As String
        Get
            DenomRotina = mtfrDenomRotina
        End Get
    End Property

    Public Property NomeReduzido() As String
        Get
            NomeReduzido = mrubNomeReduzido
        End Get
        Set(ByVal Value As String)
            mrubNomeReduzido = Value
        End Set
    End Property
    ''' <summary>
    ''' Write-only selector for the filter branch in MontaSet: -1, 1, 2, 3 and 4 each choose a fixed
    ''' filter, and any other value gives a code range.
    ''' </summary>
    Public WriteOnly Property OpcaoVisual() As Short
        Set(ByVal Value As Short)
            mvarOpVisual = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only selector for MontaSetDescr: 0 anchors the match at the start of the description,
    ''' and any other value matches anywhere in it.
    ''' </summary>
    Public WriteOnly Property OpcaoArgum() As Short
        Set(ByVal Value As Short)
            mvarOptArgum = Value
        End Set
    End Property
    ''' <summary>
    ''' Tipo is compared by equality in MontaSet branches 1 and 3. MontaSetPrior leaves out rubrics
    ''' whose type is 'B'.
    ''' </summary>
    Public Property Tipo() As String
        Get
            Tipo = mrubTipo
        End Get
        Set(ByVal Value As String)
            mrubTipo = Value
        End Set
    End Property

    ''' <summary>
    ''' Composicao is compared by equality in MontaSet branches 2 and 3. MontaSetPrior leaves out
    ''' the values 'G' and 'F'.
    ''' </summary>
    Public Property Composicao() As String
        Get
            Composicao = mrubComposicao
        End Get
        Set(ByVal Value As String)
            mrubComposicao = Value
        End Set
    End Property

    Public Property TipoReferencia() As String
        Get
            TipoReferencia = mrubTipoReferencia
        End Get
        Set(ByVal Value As String)
            mrubTipoReferencia = Value
        End Set
    End Property

    ''' <summary>
    ''' The four reference and value limits are stored as given. Nothing here checks that the
    ''' minimum does not exceed the maximum.
    ''' </summary>
    Public Property ReferMinima() As Double
        Get
            ReferMinima = mrubReferMinima
        End Get
        Set(ByVal Value As Double)
            mrubReferMinima = Value
        End Set
    End Property
    Public Property ReferMaxima() As Double
        Get
            ReferMaxima = mrubReferMaxima
        End Get
        Set(ByVal Value As Double)
            mrubReferMaxima = Value
        End Set
    End Property
    Public Property ValorMinimo() As Double
        Get
            ValorMinimo = mrubValorMinimo
        End Get
        Set(ByVal Value As Double)
            mrubValorMinimo = Value
        End Set
    End Property
    Public Property ValorMaximo() As Double
        Get
            ValorMaximo = mrubValorMaximo
        End Get
        Set(ByVal Value As Double)
            mrubValorMaximo = Value
        End Set
    End Property

    ''' <summary>
    ''' Display and priority codes are plain Shorts. MontaSetPrior orders its result by the
    ''' rubPrioridade column, then by rubric code.
    ''' </summary>
    Public Property OrdemEmissao() As Short
        Get
            OrdemEmissao = mrubOrdemEmissao
        End Get
        Set(ByVal Value As Short)
            mrubOrdemEmissao = Value
        End Set
    End Property

    Public Property Vinculacao() As String
        Get
            Vinculacao = mrubVinculacao
        End Get
        Set(ByVal Value As String)
            mrubVinculacao = Value
        End Set
    End Property

    Public Property IndImpressao() As Short
        Get
            IndImpressao = mrubIndImpressao
        End Get
        Set(ByVal Value As Short)
            mrubIndImpressao = Value
        End Set
    End Property

    Public Property Prioridade() As Short
        Get
            Prioridade = mrubPrioridade
        End Get
        Set(ByVal Value As Short)
            mrubPrioridade = Value
        End Set
    End Property

    ''' <summary>
    ''' CodigoRegra links a rubric to REM_REGRA. MontaSetRegra joins on it, so only rubrics whose
    ''' rule code exists in REM_REGRA are returned.
    ''' </summary>
    Public Property CodigoRegra() As String
        Get
            CodigoRegra = mrubCodigoRegra
        End Get
        Set(ByVal Value As String)
            mrubCodigoRegra = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. MontaSetRegra returns G.regDenominacao beside each rubric's rule code, and only
    ''' code inside the class can assign mvarNomeRegra.
    ''' </summary>
    Public ReadOnly Property NomeRegra() As String
        Get
            NomeRegra = mvarNomeRegra
        End Get
    End Property
    Public Property ValorUnitario() As Double
        Get
            ValorUnitario = mrubValorUnitario
        End Get
        Set(ByVal Value As Double)
            mrubValorUnitario = Value
        End Set
    End Property
    ''' <summary>
    ''' GravaFicha, ParticipaRateio, RateioRubrBase and AutoComplem are Short flags stored as given,
    ''' with no range check.
    ''' </summary>
    Public Property GravaFicha() As Short
        Get
            GravaFicha = mrubGravaFicha
        End Get
        Set(ByVal Value As Short)
            mrubGravaFicha = Value
        End Set
    End Property

    Public Property ParticipaRateio() As Short
        Get
            ParticipaRateio = mrubParticipaRateio
        End Get
        Set(ByVal Value As Short)
            mrubParticipaRateio = Value
        End Set
    End Property
    Public Property RateioRubrBase() As Short
        Get
            RateioRubrBase = mrubRateioRubrBase
        End Get
        Set(ByVal Value As Short)
            mrubRateioRubrBase = Value
        End Set
    End Property

    Public Property AutoComplem() As Short
        Get
            AutoComplem = mrubAutoComplem
        End Get
        Set(ByVal Value As Short)
            mrubAutoComplem = Value
        End Set
    End Property
    '???? 03/05/2016 STA 68549
    Public Property ESRefDivCHDia() As Short
        Get
            ESRefDivCHDia = mrubESRefDivCHDia
        End Get
        Set(ByVal Value As Short)
            mrubESRefDivCHDia = Value
        End Set
    End Property

    ''' <summary>
    ''' ESCompEvento, EnqRubFixa and Habilitada are Short flags, kept like the other switches and
    ''' read or written only through these properties.
    ''' </summary>
    Public Property ESCompEvento() As Short
        Get
            ESCompEvento = mrubESCompEvento
        End Get
        Set(ByVal Value As Short)
            mrubESCompEvento = Value
        End Set
    End Property

    Public Property EnqRubFixa() As Short
        Get
            EnqRubFixa = mrubEnqRubFixa
        End Get
        Set(ByVal Value As Short)
            mrubEnqRubFixa = Value
        End Set
    End Property

    Public Property Habilitada() As Short
        Get
            Habilitada = mrubHabilitada
        End Get
        Set(ByVal Value As Short)
            mrubHabilitada = Value
        End Set
    End Property

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Property CodEmpresa() As String
        Get
            ' CodEmpresa scopes every query that filters by company: MontaSetRegra, MontaSet,
            ' MontaSetTabESocial, MontaSetPrior and MontaSetTfr. MontaSetDescr does not use it,
            ' and MontaSetESocial uses it only in its join condition.
            CodEmpresa = mrubCodEmpresa
        End Get
        Set(ByVal Value As String)
            mrubCodEmpresa = Value
        End Set
    End Property

#Region "ESOCIAL"

    Public Property ESNatRub() As Integer
        Get
            ' ESNatRub is an Integer, unlike the Short flags and codes around it.
            ESNatRub = mrubESNatRub
        End Get
        Set(ByVal Value As Integer)
            mrubESNatRub = Value
        End Set
    End Property


    Public Property CodEmpLocal() As String
        Get
            ' CodEmpLocal and NroFilLocal are two of the four key parts MontaSetTabESocial matches
            ' exactly. MontaSetESocial takes its own parameters for these instead.
            CodEmpLocal = mrubCodEmpLocal
        End Get
        Set(ByVal Value As String)
            mrubCodEmpLocal = Value
        End Set
    End Property

    Public Property ESObservacao() As String
        Get
            ESObservacao = mrubESObservacao
        End Get
        Set(ByVal Value As String)
            mrubESObservacao = Value
        End Set
    End Property


    Public Property NroFilLocal() As Short
        Get
            NroFilLocal = mrubNroFilLocal
        End Get
        Set(ByVal Value As Short)
            mrubNroFilLocal = Value
        End Set
    End Property

    ''' <summary>
    ''' The unsuffixed INSS process has a type, a number and an ExtDec value. The IRRF, FGTS and
    ''' SIND groups below have only a type and a number.
    ''' </summary>
    Public Property ESTipoProcessoINSS() As Short
        Get
            ESTipoProcessoINSS = mrubESTipoProcessoINSS
        End Get
        Set(ByVal Value As Short)
            mrubESTipoProcessoINSS = Value
        End Set
    End Property

    Public Property ESNroProcessoINSS() As String
        Get
            ESNroProcessoINSS = mrubESNroProcessoINSS
        End Get
        Set(ByVal Value As String)
            mrubESNroProcessoINSS = Value
        End Set
    End Property

    Public Property ESExtDecProcessoINSS() As Short
        Get
            ESExtDecProcessoINSS = mrubESExtDecProcessoINSS
        End Get
        Set(ByVal Value As Short)
            mrubESExtDecProcessoINSS = Value
        End Set
    End Property

    Public Property ESTipoProcessoIRRF() As Short
        Get
            ESTipoProcessoIRRF = mrubESTipoProcessoIRRF
        End Get
        Set(ByVal Value As Short)
            mrubESTipoProcessoIRRF = Value
        End Set
    End Property

    Public Property ESNroProcessoIRRF() As String
        Get
            ESNroProcessoIRRF = mrubESNroProcessoIRRF
        End Get
        Set(ByVal Value As String)
            mrubESNroProcessoIRRF = Value
        End Set
    End Property

    Public Property ESTipoProcessoFGTS() As Short
        Get
            ESTipoProcessoFGTS = mrubESTipoProcessoFGTS
        End Get
        Set(ByVal Value As Short)
            mrubESTipoProcessoFGTS = Value
        End Set
    End Property

    Public Property ESNroProcessoFGTS() As String
        Get
            ESNroProcessoFGTS = mrubESNroProcessoFGTS
        End Get
        Set(ByVal Value As String)
            mrubESNroProcessoFGTS = Value
        End Set
    End Property

    'UPGRADE_NOTE (#2061): Property Let ESTipoProcessoSIND() (bStatClass) foi atualizada para descartar o valor array ByRef. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="93BA9991-2BC7-4B39-998A-CF41507E8235"'
    Public Property ESTipoProcessoSIND() As Short
        Get
            ESTipoProcessoSIND = mrubESTipoProcessoSIND
        End Get
        Set(ByVal Value As Short)
            mrubESTipoProcessoSIND = Value
        End Set
    End Property

    'UPGRADE_NOTE (#2061): Property Let ESNroProcessoSIND() (bStatClass) foi atualizada para descartar o valor array ByRef. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="93BA9991-2BC7-4B39-998A-CF41507E8235"'
    Public Property ESNroProcessoSIND() As String
        Get
            ESNroProcessoSIND = mrubESNroProcessoSIND
        End Get
        Set(ByVal Value As String)
            mrubESNroProcessoSIND = Value
        End Set
    End Property

    Public Property ESINSS() As Short
        Get
            ESINSS = mrubESINSS
        End Get
        Set(ByVal Value As Short)
            mrubESINSS = Value
        End Set
    End Property

    Public Property ESIRRF() As Short
        Get
            ESIRRF = mrubESIRRF
        End Get
        Set(ByVal Value As Short)
            mrubESIRRF = Value
        End Set
    End Property

    Public Property ESFGTS() As Short
        Get
            ESFGTS = mrubESFGTS
        End Get
        Set(ByVal Value As Short)
            mrubESFGTS = Value
        End Set
    End Property

    ''' <summary>
    ''' ESFator and ESVlUnit are Doubles. ESAlimFator and ESAlimVlUnit, further down, are Short
    ''' flags paired with them by name only.
    ''' </summary>
    Public Property ESFator() As Double
        Get
            ESFator = mrubESFator
        End Get
        Set(ByVal Value As Double)
            mrubESFator = Value
        End Set
    End Property

    Public Property ESVlUnit() As Double
        Get
            ESVlUnit = mrubESVlUnit
        End Get
        Set(ByVal Value As Double)
            mrubESVlUnit = Value
        End Set
    End Property


    Public Property ESContrSind() As Short
        Get
            ESContrSind = mrubESContrSind
        End Get
        Set(ByVal Value As Short)
            mrubESContrSind = Value
        End Set
    End Property

    Public Property ESRepDSR() As Short
        Get
            ESRepDSR = mrubESRepDSR
        End Get
        Set(ByVal Value As Short)
            mrubESRepDSR = Value
        End Set
    End Property

    Public Property ESRep13S() As Short
        Get
            ESRep13S = mrubESRep13S
        End Get
        Set(ByVal Value As Short)
            mrubESRep13S = Value
        End Set
    End Property

    Public Property ESInformativa() As Short
        Get
            ESInformativa = mrubESInformativa
        End Get
        Set(ByVal Value As Short)
            mrubESInformativa = Value
        End Set
    End Property

    Public Property ESRepFerias() As Short
        Get
            ESRepFerias = mrubESRepFerias
        End Get
        Set(ByVal Value As Short)
            mrubESRepFerias = Value
        End Set
    End Property

    Public Property ESRepResc() As Short
        Get
            ESRepResc = mrubESRepResc
        End Get
        Set(ByVal Value As Short)
            mrubESRepResc = Value
        End Set
    End Property

    Public Property ESAlimFator() As Short
        Get
            ESAlimFator = mrubESAlimFator
        End Get
        Set(ByVal Value As Short)
            mrubESAlimFator = Value
        End Set
    End Property

    Public Property ESAlimVlUnit() As Short
        Get
            ESAlimVlUnit = mrubESAlimVlUnit
        End Get
        Set(ByVal Value As Short)
            mrubESAlimVlUnit = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' CodigoRubrica is a Short and is concatenated into SQL without quotes. MontaSet uses it as an
    ''' exact key in branch -1 and as the lower bound in its range branch.
    ''' </summary>
    Public Property CodigoRubrica() As Short
        Get
            CodigoRubrica = mrubCodigoRubrica
        End Get
        Set(ByVal Value As Short)
            mrubCodigoRubrica = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only upper bound for MontaSet's range branch. Both bounds are inclusive, so a start of
    ''' 100 and an end of 199 returns codes 100 through 199.
    ''' </summary>
    Public WriteOnly Property CodRubricaFinal() As Short
        Set(ByVal Value As Short)
            mrubCodRubFinal = Value
        End Set
    End Property

    ''' <summary>
    ''' Modo is zeroed when BD is assigned and by the error handlers of every method here except
    ''' MontaSetPrior and MontaSetTfr.
    ''' </summary>
    Public Property Modo() As Short
        Get
            Modo = mvarModo
        End Get
        Set(ByVal Value As Short)
            mvarModo = Value
        End Set
    End Property

    ''' <summary>
    ''' Each MontaSet method writes mvarRetorno only on a failure path: 1 for no connection, no rows
    ''' or a query error, and 2 for a translation failure, a rejected TipoBanco, or an error in
    ''' MontaSetPrior or MontaSetTfr.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property

    ''' <summary>
    ''' MontaSetTfr checks this value first and stops with Retorno 2 when it is -1.
    ''' </summary>
    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property ExpProc() As Boolean
        Set(ByVal Value As Boolean)
            mvarExpProc = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Loads rubrics that have a rule, paired with the rule's description through REM_REGRA,
    ''' ordered by rule code and then rubric code, and passes the first row to sMoveDadosRegra.
    ''' </summary>
    Public Sub MontaSetRegra()
        On Error GoTo L0
        Dim lTexto As String = ""

        ' With no connection this method reports error 1002 through oErr, while the other methods
        ' here show a MsgBox6 message.
        If mvarCn Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método MontaSetRegras", 1)
            mvarRetorno = 1
            Exit Sub
        End If

        'Montar o select com as condições passadas ao objeto at este ponto
        lTexto = "SELECT R.rubCodigoRubrica,R.rubDenominacao,R.rubCodigoRegra,G.regDenominacao "
        lTexto = lTexto & " FROM RUBRICA R, REM_REGRA G"
        ' Doubling single quotes keeps a company code such as D'A inside the literal as 'D''A'.
        lTexto = lTexto & " WHERE R.rubCodEmpresa='" & Replace(mrubCodEmpresa, "'", "''") & "'"
        lTexto = lTexto & " AND R.rubCodigoRegra=G.regCodRegra"
        lTexto = lTexto & " AND (R.rubCodigoRegra<>'' OR R.rubCodigoRegra  IS NOT NULL)"
        lTexto = lTexto & " ORDER BY R.rubCodigoRegra,R.rubCodigoRubrica ASC"

        ' The recordset stays in mvarDset, so the caller can go on walking the rows from the
        ' current position.
        mvarDset = mvarCn.Execute(lTexto)
        ' An empty result sets Retorno 1 and leaves all properties holding whatever they held
        ' before.
        If mvarDset.EOF() Then
            mvarRetorno = 1
            Exit Sub
        End If
        'Move para as propriedades o primeiro registro da coleção
        sMoveDadosRegra()
        Exit Sub
L0:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSetRegra", 0)
        mvarRetorno = 1
        mvarModo = 0

    End Sub

    ''' <summary>
    ''' Searches RUBRICA by description across all companies, because no company filter is applied,
    ''' and orders by rubric code.
    ''' </summary>
    Public Sub MontaSetDescr()

        'Monta o SET de Classes pesquisando a Planilha Geral
        'com o objeto campo IN do objeto ADO mvarCn
        Dim lTexto As String = ""
        If mvarCn Is Nothing Then
            MsgBox6("oRubrica: objeto Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método MontaSetDescr")
            mvarRetorno = 1
            Exit Sub
        End If
        'Em caso de erro de execução da QUERY sai pela rotina trata erro
        '------------------------------------------------------------
        On Error GoTo L0
        '------------------------------------------------------------
        lTexto = "SELECT * FROM RUBRICA "
        ' With Denominacao 'SAL', option 0 gives LIKE 'SAL%', which matches 'SALARIO'. Any other
        ' option gives LIKE '%SAL%', which also matches 'ADIC SALARIO'.
        If mvarOptArgum = 0 Then
            lTexto = lTexto & " WHERE rubDenominacao Like '" & Replace(mrubDenominacao, "'", "''") & "%'"
        Else
            lTexto = lTexto & " WHERE rubDenominacao Like '%" & Replace(mrubDenominacao, "'", "''") & "%'"
        End If
        lTexto = lTexto & " ORDER BY rubCodigoRubrica ASC"

        mvarDset = mvarCn.Execute(lTexto)
        If mvarDset.EOF() Then
            mvarRetorno = 1
            Exit Sub
        End If
        'Move para as propriedades o primeiro registro da coleção
        sMoveDados()
        Exit Sub

L0:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSetDescr")
        mvarRetorno = 1
        mvarModo = 0

    End Sub

    ''' <summary>
    ''' Loads the company's rubrics under the filter chosen by OpcaoVisual and passes the first row
    ''' to sMoveDados.
    ''' </summary>
    Public Sub MontaSet()
        'Monta o SET de Classes pesquisando a Planilha Geral
        'com o objeto campo IN do objeto ADO mvarCn
        Dim lTexto As String = ""
        If mvarCn Is Nothing Then
            MsgBox6("oRubrica: objeto Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método MontaSet")
            mvarRetorno = 1
            Exit Sub
        End If
        'Em caso de erro de execução da QUERY sai pela rotina trata erro
        '------------------------------------------------------------
        On Error GoTo L0
        '------------------------------------------------------------
        lTexto = "SELECT * FROM RUBRICA "
        lTexto = lTexto & " WHERE rubCodEmpresa='" & Replace(mrubCodEmpresa, "'", "''") & "'"
        ' A VB Select runs only the first matching Case, with no fall-through.
        Select Case mvarOpVisual
            Case -1
                lTexto = lTexto & " AND rubCodigoRubrica=" & CStr(mrubCodigoRubrica)
            Case 1
                lTexto = lTexto & " AND rubTipo='" & Replace(mrubTipo, "'", "''") & "'"
            Case 2
                lTexto = lTexto & " AND rubComposicao='" & Replace(mrubComposicao, "'", "''") & "'"
            Case 3
                lTexto = lTexto & " AND rubTipo='" & Replace(mrubTipo, "'", "''") & "'"
                lTexto = lTexto & " AND rubComposicao='" & Replace(mrubComposicao, "'", "''") & "'"
            ' Case 4 is empty so that the value 4 adds no filter and returns every rubric of the
            ' company, instead of falling into the range branch.
            Case 4
            Case Else
                ' Every value not listed above, including 0, takes this inclusive range between
                ' CodigoRubrica and CodRubricaFinal.
                lTexto = lTexto & " AND rubCodigoRubrica>=" & CStr(mrubCodigoRubrica)
                lTexto = lTexto & " AND rubCodigoRubrica<=" & CStr(mrubCodRubFinal)

        End Select
        lTexto = lTexto & " ORDER BY rubCodigoRubrica ASC"
        mvarDset = mvarCn.Execute(lTexto)
        If mvarDset.EOF() Then
            mvarRetorno = 1
            Exit Sub
        End If
        'Move para as propriedades o primeiro registro da coleção
        sMoveDados()
        Exit Sub
L0:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 1
        mvarModo = 0
    End Sub

    ''' <summary>
    ''' Loads every rubric together with its eSocial process columns for the given local company and
    ''' filial. The rows come from a LEFT JOIN, so a rubric with no matching process row still
    ''' appears, with those columns empty.
    ''' </summary>
    Public Sub MontaSetESocial(ByVal pCodEmpLocal As String, ByVal pNroFilLocal As Short)
        'Monta o SET de Classes pesquisando a Planilha Geral
        'com o objeto campo IN do objeto ADO mvarCn
        Dim lTexto As String = ""
        If mvarCn Is Nothing Then
            MsgBox6("oRubrica: objeto Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método MontaSet")
            mvarRetorno = 1
            Exit Sub
        End If
        'Em caso de erro de execução da QUERY sai pela rotina trata erro
        '------------------------------------------------------------
        On Error GoTo L0
        '------------------------------------------------------------
        lTexto = "SELECT R.*, P.rubCodEmpLocal, p.rubNroFilLocal, p.rubESTipoProcessoINSS, "
        lTexto = lTexto & " p.rubESNroProcessoINSS , p.rubESExtDecProcessoINSS, p.rubESTipoProcessoIRRF, p.rubESNroProcessoIRRF, p.rubESTipoProcessoFGTS,"
        lTexto = lTexto & " p.rubESNroProcessoFGTS , p.rubESTipoProcessoSIND, p.rubESNroProcessoSIND, p.rubESTipoProcesso1INSS, p.rubESNroProcesso1INSS,"
        lTexto = lTexto & " p.rubESExtDecProcesso1INSS , p.rubESTipoProcesso1IRRF, p.rubESNroProcesso1IRRF, p.rubESTipoProcesso1FGTS, p.rubESNroProcesso1FGTS,"
        lTexto = lTexto & " p.rubESTipoProcesso1SIND , p.rubESNroProcesso1SIND, p.rubESTipoProcesso2INSS, p.rubESNroProcesso2INSS, p.rubESExtDecProcesso2INSS,"
        lTexto = lTexto & " p.rubESTipoProcesso2IRRF , p.rubESNroProcesso2IRRF, p.rubESTipoProcesso2FGTS, p.rubESNroProcesso2FGTS, p.rubESTipoProcesso2SIND,"
        lTexto = lTexto & " p.rubESNroProcesso2SIND , p.rubESTipoProcesso3INSS, p.rubESNroProcesso3INSS, p.rubESExtDecProcesso3INSS, p.rubESTipoProcesso3IRRF,"
        lTexto = lTexto & " p.rubESNroProcesso3IRRF , p.rubESTipoProcesso3FGTS, p.rubESNroProcesso3FGTS, p.rubESTipoProcesso3SIND, p.rubESNroProcesso3SIND,"
        lTexto = lTexto & " p.rubESTipoProcesso4INSS , p.rubESNroProcesso4INSS, p.rubESExtDecProcesso4INSS, p.rubESTipoProcesso4IRRF, p.rubESNroProcesso4IRRF,"
        lTexto = lTexto & " p.rubESTipoProcesso4FGTS , p.rubESNroProcesso4FGTS, p.rubESTipoProcesso4SIND, p.rubESNroProcesso4SIND, p.rubESTipoProcesso5INSS,"
        lTexto = lTexto & " p.rubESNroProcesso5INSS , p.rubESExtDecProcesso5INSS, p.rubESTipoProcesso5IRRF, p.rubESNroProcesso5IRRF, p.rubESTipoProcesso5FGTS,"
        lTexto = lTexto & " p.rubESNroProcesso5FGTS , p.rubESTipoProcesso5SIND, p.rubESNroProcesso5SIND, p.rubESTipoProcesso6INSS, p.rubESNroProcesso6INSS,"
        lTexto = lTexto & " p.rubESExtDecProcesso6INSS , p.rubESTipoProcesso6IRRF, p.rubESNroProcesso6IRRF, p.rubESTipoProcesso6FGTS, p.rubESNroProcesso6FGTS,"
        lTexto = lTexto & " p.rubESTipoProcesso6SIND , p.rubESNroProcesso6SIND, p.rubESTipoProcesso7INSS, p.rubESNroProcesso7INSS, p.rubESExtDecProcesso7INSS,"
        lTexto = lTexto & " p.rubESTipoProcesso7IRRF , p.rubESNroProcesso7IRRF, p.rubESTipoProcesso7FGTS, p.rubESNroProcesso7FGTS, p.rubESTipoProcesso7SIND,"
        lTexto = lTexto & " p.rubESNroProcesso7SIND , p.rubESTipoProcesso8INSS, p.rubESNroProcesso8INSS, p.rubESExtDecProcesso8INSS, p.rubESTipoProcesso8IRRF,"
        lTexto = lTexto & " p.rubESNroProcesso8IRRF , p.rubESTipoProcesso8FGTS, p.rubESNroProcesso8FGTS, p.rubESTipoProcesso8SIND, p.rubESNroProcesso8SIND,"
        lTexto = lTexto & " p.rubESTipoProcesso9INSS , p.rubESNroProcesso9INSS, p.rubESExtDecProcesso9INSS, p.rubESTipoProcesso9IRRF, p.rubESNroProcesso9IRRF,"
        lTexto = lTexto & " p.rubESTipoProcesso9FGTS , p.rubESNroProcesso9FGTS, p.rubESTipoProcesso9SIND, p.rubESNroProcesso9SIND "

        'Inserido com essa condicional, para não precisar duplicar o script, já que o INSERT do ESO_S1010_TAB_RUBRICA passa a conter mais campos, pela ESO v1.0.1
        If oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") Then
            lTexto = lTexto & " ,p.rubESTipoProcesso8INSS, p.rubESNroProcesso8INSS, p.rubESExtDecProcesso8INSS, "
            lTexto = lTexto & " p.rubESTipoProcesso9INSS, p.rubESNroProcesso9INSS, p.rubESExtDecProcesso9INSS, "
            lTexto = lTexto & " p.rubESTipoProcesso10INSS, p.rubESNroProcesso10INSS, p.rubESExtDecProcesso10INSS, "
            lTexto = lTexto & " p.rubESTipoProcesso11INSS, p.rubESNroProcesso11INSS, p.rubESExtDecProcesso11INSS, "
            lTexto = lTexto & " p.rubESTipoProcesso12INSS, p.rubESNroProcesso12INSS, p.rubESExtDecProcesso12INSS, "
            lTexto = lTexto & " p.rubESTipoProcesso13INSS, p.rubESNroProcesso13INSS, p.rubESExtDecProcesso13INSS, "
            lTexto = lTexto & " p.rubESTipoProcesso14INSS, p.rubESNroProcesso14INSS, p.rubESExtDecProcesso14INSS, "
            lTexto = lTexto & " p.rubESTipoProcesso15INSS, p.rubESNroProcesso15INSS, p.rubESExtDecProcesso15INSS "
        End If

        ' The RPPS process columns, from the unsuffixed set through suffix 9, are always appended,
        ' each with a type, a number and an ExtDec value.
        lTexto = lTexto _
         & " ,p.rubESTipoProcessoRPPS, p.rubESNroProcessoRPPS, p.rubESExtDecProcessoRPPS, " _
         & "p.rubESTipoProcesso1RPPS, p.rubESNroProcesso1RPPS, p.rubESExtDecProcesso1RPPS, " _
         & "p.rubESTipoProcesso2RPPS, p.rubESNroProcesso2RPPS, p.rubESExtDecProcesso2RPPS, " _
         & "p.rubESTipoProcesso3RPPS, p.rubESNroProcesso3RPPS, p.rubESExtDecProcesso3RPPS, " _
         & "p.rubESTipoProcesso4RPPS, p.rubESNroProcesso4RPPS, p.rubESExtDecProcesso4RPPS, " _
         & "p.rubESTipoProcesso5RPPS, p.rubESNroProcesso5RPPS, p.rubESExtDecProcesso5RPPS, " _
         & "p.rubESTipoProcesso6RPPS, p.rubESNroProcesso6RPPS, p.rubESExtDecProcesso6RPPS, " _
         & "p.rubESTipoProcesso7RPPS, p.rubESNroProcesso7RPPS, p.rubESExtDecProcesso7RPPS, " _
         & "p.rubESTipoProcesso8RPPS, p.rubESNroProcesso8RPPS, p.rubESExtDecProcesso8RPPS, " _
         & "p.rubESTipoProcesso9RPPS, p.rubESNroProcesso9RPPS, p.rubESExtDecProcesso9RPPS "

        ' The company, local company and filial conditions sit in the ON clause. They decide which
        ' process row is joined to each rubric, not which rubrics are returned.
        lTexto = lTexto & " FROM (RUBRICA R LEFT JOIN RUBRICA_ESOCIAL_PROCESSOS P "
        lTexto = lTexto & " ON (R.rubCodigoRubrica=P.rubCodigoRubrica NULL"
        lTexto = lTexto & " AND R.rubCodEmpresa = P.rubCodEmpresa NULL"
        ' The markers around pCodEmpLocal and pNroFilLocal, and the NULL tokens, are not final
        ' SQL. CR_Traduz rewrites the whole text for the current database before it runs.
        lTexto = lTexto & " AND P.rubCodEmpLocal NULL = $[" & pCodEmpLocal & "]"
        lTexto = lTexto & " AND P.rubNroFilLocal NULL = %" & pNroFilLocal & "))"
        lTexto = lTexto & " ORDER BY R.rubCodigoRubrica ASC"
        'Tradução para formatar a coluna de acordo com o banco de dados corrente
        Dim lTradutor As CRSql80.CRSql = oSQL
        ' If translation fails, the message and the generated text are shown with error 1019,
        ' Retorno becomes 2, and no query runs.
        If Not lTradutor.CR_Traduz(lTexto, 0) Then
            oErr.CR_TrataErros(1019, lTradutor.CR_MsgErro & vbNewLine & lTradutor.CR_SQLGerado, 16, "MontaSetESocial")
            mvarRetorno = 2
            Exit Sub
        End If

        '- Abertura do Recordset a partir da SQL com as condições Acima
        '---------------------------------------------------------------
        mvarDset = mvarCn.Execute(lTradutor.CR_SQLGerado)
        ' This only drops the local reference. oSQL still holds the translator for the next call.
        lTradutor = Nothing
        '---------------------------------------------------------------
        If mvarDset.EOF() Then
            mvarRetorno = 1
            Exit Sub
        End If
        'Move para as propriedades o primeiro registro da coleção
        sMoveDados()
        ' Both loaders read the same first row: sMoveDados takes the RUBRICA columns and
        ' sMoveDadosTabESocial takes the process columns.
        sMoveDadosTabESocial()
        Exit Sub
L0:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSetESocial")
        mvarRetorno = 1
        mvarModo = 0
    End Sub

    ''' <summary>
    ''' Reads the process row for one rubric, matched exactly on company, rubric code, local company
    ''' and filial number, and loads only the process fields through sMoveDadosTabESocial.
    ''' </summary>
    Public Sub MontaSetTabESocial()
        'Monta o SET de Classes pesquisando a Planilha Geral
        'com o objeto campo IN do objeto ADO mvarCn
        Dim lTexto As String = ""
        If mvarCn Is Nothing Then
            MsgBox6("oRubrica: objeto Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método MontaSet")
            mvarRetorno = 1
            Exit Sub
        End If
        'Em caso de erro de execução da QUERY sai pela rotina trata erro
        '------------------------------------------------------------
        On Error GoTo L0
        '------------------------------------------------------------
        lTexto = "SELECT * FROM RUBRICA_ESOCIAL_PROCESSOS "
        lTexto = lTexto & " WHERE rubCodEmpresa='" & Replace(mrubCodEmpresa, "'", "''") & "'"
        lTexto = lTexto & " AND rubCodigoRubrica=" & CStr(mrubCodigoRubrica)
        lTexto = lTexto & " AND rubCodEmpLocal='" & Replace(mrubCodEmpLocal, "'", "''") & "'"
        ' NroFilLocal is numeric and goes in unquoted, while CodEmpLocal is quoted with its single
        ' quotes doubled.
        lTexto = lTexto & " AND rubNroFilLocal=" & CStr(mrubNroFilLocal)

        mvarDset = mvarCn.Execute(lTexto)
        If mvarDset.EOF() Then
            mvarRetorno = 1
            Exit Sub
        End If
        'Move para as propriedades o primeiro registro da coleção
        sMoveDadosTabESocial()
        Exit Sub
L0:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSetTabESocial")
        mvarRetorno = 1
        mvarModo = 0
    End Sub

    ''' <summary>
    ''' Lists the rubrics linked to payroll type pCodFol for the current company, ordered by
    ''' priority and then code, keeping code, description and priority.
    ''' </summary>
    Public Sub MontaSetPrior(ByVal pCodFol As String)
        'Monta o SET de Classes pesquisando a Planilha Geral
        'com o objeto campo IN do objeto ADO mvarCn
        Dim lTexto As String = ""
        '------------------------------------------------------------
        On Error GoTo L0
        '------------------------------------------------------------
        'exclui rubricas (valor) e (auxiliares) oriundas do Externo(CP)
        lTexto = "SELECT rubCodigoRubrica, rubDenominacao, rubPrioridade "
        lTexto = lTexto & " FROM RUBRICA, TIPOFOLHA_RUBRICA  "
        lTexto = lTexto & " WHERE rubCodEmpresa='" & Replace(mrubCodEmpresa, "'", "''") & "'"
        lTexto = lTexto & " AND ttrTipoFolha='" & Replace(pCodFol, "'", "''") & "'"
        lTexto = lTexto & " AND rubTipo<> 'B' and rubComposicao<>'G' and rubComposicao<>'F'"
        ' The payroll-type link is made in the WHERE clause, so a rubric with no TIPOFOLHA_RUBRICA
        ' row for pCodFol is left out.
        lTexto = lTexto & " AND rubCodigoRubrica=ttrCodigoRubrica"
        lTexto = lTexto & " ORDER BY rubPrioridade, rubCodigoRubrica"

        ' The result goes to mvarDaux instead of mvarDset, so a set already open in mvarDset is
        ' not replaced by this call.
        mvarDaux = mvarCn.Execute(lTexto)
        If mvarDaux.EOF() Then
            mvarRetorno = 1
            Exit Sub
        End If
        'Move para as propriedades o primeiro registro da coleção
        sMoveDadosPrior()
        Exit Sub
L0:
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet(Prior)")
        ' This handler uses 2 rather than 1 and leaves Modo unchanged.
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Lists every payroll type of the company once, with the current rubric's code beside each
    ''' type it is linked to, and loads the first row through sMoveDadosTfr.
    ''' </summary>
    Public Sub MontaSetTfr()
        On Error GoTo L0

        '- Identificação do tipo de banco de dados pela conexão corrente
        '----------------------------------------------------------------
        Select Case mvarTipoBanco
            Case -1
                oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet(tfr)", 1)
                mvarRetorno = 2
                Exit Sub
        End Select


        '-SELECT com Marcações
        'SELECT colunas ; FROM tabela ; WHERE @padrão_join=$[macro1] condição adicional ORDER BY coluna %macro2
        Dim lSQL1 As String
        ' DISTINCT together with the LEFT JOIN gives one row per payroll type. ttrCodigoRubrica is
        ' empty for a type that does not include the rubric in CodigoRubrica.
        lSQL1 = "SELECT DISTINCT T.tflCodFolha, T.tflDenominRotina,R.ttrCodigoRubrica"
        lSQL1 = lSQL1 & " FROM (TIPOFOLHA T LEFT JOIN TIPOFOLHA_RUBRICA R"
        ' The @, %, $[ ] and NULL markers follow the pattern in the comment above. They are
        ' rewritten by CR_Traduz and do not run as written.
        lSQL1 = lSQL1 & " ON (T.tflCodFolha=R.ttrTipoFolha@"
        lSQL1 = lSQL1 & " AND R.ttrCodigoRubrica NULL=%" & mrubCodigoRubrica
        lSQL1 = lSQL1 & ")) WHERE T.tflCodEmpresa =$[" & mrubCodEmpresa & "]"
        lSQL1 = lSQL1 & " ORDER BY T.tflCodFolha ASC"


        ' Em caso de erro de execução da QUERY sai pela rotina trata erro
        Dim lTradutor As CRSql80.CRSql = oSQL
        ' Only the translated text in CR_SQLGerado is executed, into mvarDaux, which leaves
        ' mvarDset in place.
        If lTradutor.CR_Traduz(lSQL1, 0) Then
            'Executa o comando de Leitura que montará o Set com a Tabela_Rubrica
            mvarDaux = mvarCn.Execute(lTradutor.CR_SQLGerado)
        Else
            oErr.CR_ExibeErros(1013, "CR: " & lTradutor.CR_MsgErro & vbNewLine & lTradutor.CR_SQLGerado, 16, "Método: MontaSet(tfr)", 0)
            ' After error 1013 is shown, control jumps to L0, so a translation failure ends with
            ' the same Retorno 2 as a runtime error.
            GoTo L0
        End If
        lTradutor = Nothing


        ' An empty result gives Retorno 1. This can happen when the company has no payroll types,
        ' because the LEFT JOIN returns a row for each type even when it has no rubric link.
        If mvarDaux.EOF() Then
            mvarRetorno = 1
            Exit Sub
        End If
        'Move para as propriedades o primeiro registro da coleção
        sMoveDadosTfr()
        Exit Sub
L0:
        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet(tfr)", 0)
        mvarRetorno = 2
    End Sub


End Class
