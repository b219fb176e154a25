' Maps rows of table ESO_S1370_MENSAL_RECURSO_CLUBE onto the properties of one object and writes
' them back through ADO. A caller assigns the connection and BDClasse, fills the key properties,
' and then either browses with MontaSet followed by repeated LeProximo calls, or checks one record
' with BuscaChave before calling Salva, or deletes with Exclui or ExcluiGeral. Each statement is
' built as marked-up text, passed to oSQL.CR_Traduz and run on the shared connection, while the
' shared recordset and the private sMoveDados copy the current row into the fields. SetTotal adds
' up stored amounts per group and writes the sums back to the table. Outcomes are reported through
' Retorno and errors through oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Holds one row of ESO_S1370_MENSAL_RECURSO_CLUBE in its properties and reads, totals, saves and
''' deletes rows of that table. Retorno reports the outcome of the last call.
''' </summary>
Friend Class o77ESOS1370RecClube
    Implements IDisposable

    '-----------------------------------------------------------------------------------------------
    ' Objetivo...: Gerar o novo arquivo DraneRio
    ' Data.......: 09/2021
    '-----------------------------------------------------------------------------------------------

    Private Const ctObj As String = "o77ESOS1370RecClube"

    '--- Propriedades
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' Cleared at the start of every BuscaChave and set True only once its lookup has finished.
    ''' Salva checks this flag before anything else and refuses to write while it is False.
    ''' </summary>
    Private mBuscaChave As Boolean
    ''' <summary>
    ''' Assigned through BDConexao. MontaSet, SetTotal and BuscaChave stop with an error while it is
    ''' Nothing, and Salva, Exclui and ExcluiGeral run their statements on it directly.
    ''' </summary>
    Private mCnx As Connection
    ''' <summary>
    ''' Shared by MontaSet, SetTotal, LeProximo and sMoveDados, and closed in Class_Terminate_VB6.
    ''' LeProximo moves whichever cursor MontaSet or SetTotal left here last.
    ''' </summary>
    Private mDset As Recordset
    ''' <summary>
    ''' Written by MontaSet, SetTotal, Salva, Exclui, ExcluiGeral, LeProximo and sMoveDados.
    ''' BuscaChave never touches it and reports through its own return value instead.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Starts False, is forced to True by BDConexao, and can be changed afterwards through
    ''' TotalSet. Only MontaSet and SetTotal read it.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' New sets this to -1. MontaSet, SetTotal and BuscaChave refuse to run while it still holds
    ''' that value, and within this class it is only ever compared with -1.
    ''' </summary>
    Private mTipoBanco As Short

    ''' <summary>
    ''' CodEmpresa, Competencia, NroFilial, indApuracao, perApuracao, InscricaoEmp, InscricaoAgente
    ''' and InscricaoOrigDest together form the eight-column key that BuscaChave, Salva(2) and
    ''' Exclui match exactly.
    ''' </summary>
    Private mCodEmpresa As String
    ''' <summary>
    ''' Integer, unlike the Short codes below. It goes into every WHERE clause and into the insert
    ''' with the % integer marker.
    ''' </summary>
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private mversao As String
    Private midEvento As String
    ''' <summary>
    ''' Short codes such as this one get recordset values in sMoveDados by implicit conversion,
    ''' which Option Strict Off allows.
    ''' </summary>
    Private mindRetificacao As Short
    Private mnrRecibo As String
    Private mindApuracao As Short
    Private mperApuracao As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mindSegmento As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    Private mInscricaoEmp As String
    ''' <summary>
    ''' The tp and nr fields for the agent and for the origin or destination are stored and updated
    ''' with the row, but only InscricaoAgente and InscricaoOrigDest belong to the key.
    ''' </summary>
    Private mtpInscricaoAgente As Short
    Private mnrInscricaoAgente As String
    Private mInscricaoAgente As String
    Private mtpInscricaoOrigDest As Short
    Private mnrInscricaoOrigDest As String
    Private mInscricaoOrigDest As String
    Private mcnpjEmpOrigemRecurso As String
    Private mnomeEmpOrigemRecurso As String
    Private mtpRepasseRecebido As Short
    ''' <summary>
    ''' This is an Object so it can hold either a date read from the table or "" for a NULL date.
    ''' Salva tests for both forms. The same applies to mdtRepasseEfetuado.
    ''' </summary>
    Private mdtRepasseRecebido As Object
    ''' <summary>
    ''' All amounts are Double and go into SQL with the # marker. vlrRepasseRecebido,
    ''' vlrRetRepRecebido, vlrRepasseEfetuado and vlrRetRepEfetuado are the four that BuscaChave
    ''' accumulates onto.
    ''' </summary>
    Private mvlrRepasseRecebido As Double
    Private mvlrRetRepRecebido As Double
    Private mtpInscricaoRepassado As Short
    Private mnrInscricaoRepassado As String
    ''' <summary>
    ''' Salva writes this field as it stands. SetTotal rewrites the table column directly and never
    ''' updates this field, so the in-memory value can differ from the stored total after SetTotal
    ''' runs.
    ''' </summary>
    Private mvlrTotalRepasse As Double
    Private mcnpjAssocDesportiva As String
    Private mnomeAssocDesportiva As String
    Private mtpRepasseEfetuado As Short
    Private mdtRepasseEfetuado As Object
    Private mvlrRepasseEfetuado As Double
    Private mvlrRetRepEfetuado As Double

    ''' <summary>
    ''' These property pairs only hold values. A change takes effect only when a later MontaSet,
    ''' BuscaChave, Salva, Exclui, ExcluiGeral or SetTotal builds its SQL from the fields.
    ''' </summary>
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property
    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property
    ''' <summary>
    ''' A key column. MontaSet and SetTotal filter on it only when TotalSet is False, and
    ''' ExcluiGeral ignores it completely.
    ''' </summary>
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property
    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property
    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property
    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property
    Public Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
        End Set
    End Property
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property
    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property
    ''' <summary>
    ''' Together with perApuracao this value narrows ExcluiGeral, and it is also part of the full
    ''' record key used everywhere else.
    ''' </summary>
    Public Property indApuracao() As Short
        Get
            indApuracao = mindApuracao
        End Get
        Set(ByVal Value As Short)
            mindApuracao = Value
        End Set
    End Property
    Public Property perApuracao() As String
        Get
            perApuracao = mperApuracao
        End Get
        Set(ByVal Value As String)
            mperApuracao = Value
        End Set
    End Property
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property
    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property
    Public Property indSegmento() As Short
        Get
            indSegmento = mindSegmento
        End Get
        Set(ByVal Value As Short)
            mindSegmento = Value
        End Set
    End Property
    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property
    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property
    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike tpInscricao and nrInscricao this value is part of the key. Changing it makes
    ''' BuscaChave, Salva(2) and Exclui address a different row, and Salva(2) never rewrites it.
    ''' </summary>
    Public Property InscricaoEmp() As String
        Get
            InscricaoEmp = mInscricaoEmp
        End Get
        Set(ByVal Value As String)
            mInscricaoEmp = Value
        End Set
    End Property
    Public Property tpInscricaoAgente() As Short
        Get
            tpInscricaoAgente = mtpInscricaoAgente
        End Get
        Set(ByVal Value As Short)
            mtpInscricaoAgente = Value
        End Set
    End Property
    Public Property nrInscricaoAgente() As String
        Get
            nrInscricaoAgente = mnrInscricaoAgente
        End Get
        Set(ByVal Value As String)
            mnrInscricaoAgente = Value
        End Set
    End Property
    ''' <summary>
    ''' A key column. Salva(2) uses it only in WHERE, so a changed value points the update at
    ''' another record rather than renaming the current one.
    ''' </summary>
    Public Property InscricaoAgente() As String
        Get
            InscricaoAgente = mInscricaoAgente
        End Get
        Set(ByVal Value As String)
            mInscricaoAgente = Value
        End Set
    End Property
    Public Property tpInscricaoOrigDest() As Short
        Get
            tpInscricaoOrigDest = mtpInscricaoOrigDest
        End Get
        Set(ByVal Value As Short)
            mtpInscricaoOrigDest = Value
        End Set
    End Property
    Public Property nrInscricaoOrigDest() As String
        Get
            nrInscricaoOrigDest = mnrInscricaoOrigDest
        End Get
        Set(ByVal Value As String)
            mnrInscricaoOrigDest = Value
        End Set
    End Property
    ''' <summary>
    ''' The last key column, and the only one left out of SetTotal's grouping. Rows that differ only
    ''' here share one vlrTotalRepasse.
    ''' </summary>
    Public Property InscricaoOrigDest() As String
        Get
            InscricaoOrigDest = mInscricaoOrigDest
        End Get
        Set(ByVal Value As String)
            mInscricaoOrigDest = Value
        End Set
    End Property
    Public Property cnpjEmpOrigemRecurso() As String
        Get
            cnpjEmpOrigemRecurso = mcnpjEmpOrigemRecurso
        End Get
        Set(ByVal Value As String)
            mcnpjEmpOrigemRecurso = Value
        End Set
    End Property
    Public Property nomeEmpOrigemRecurso() As String
        Get
            nomeEmpOrigemRecurso = mnomeEmpOrigemRecurso
        End Get
        Set(ByVal Value As String)
            mnomeEmpOrigemRecurso = Value
        End Set
    End Property
    Public Property tpRepasseRecebido() As Short
        Get
            tpRepasseRecebido = mtpRepasseRecebido
        End Get
        Set(ByVal Value As Short)
            mtpRepasseRecebido = Value
        End Set
    End Property
    Public Property dtRepasseRecebido() As Object
        Get
            dtRepasseRecebido = mdtRepasseRecebido
        End Get
        Set(ByVal Value As Object)
            mdtRepasseRecebido = Value
        End Set
    End Property
    Public Property vlrRepasseRecebido() As Double
        Get
            vlrRepasseRecebido = mvlrRepasseRecebido
        End Get
        Set(ByVal Value As Double)
            mvlrRepasseRecebido = Value
        End Set
    End Property
    Public Property vlrRetRepRecebido() As Double
        Get
            vlrRetRepRecebido = mvlrRetRepRecebido
        End Get
        Set(ByVal Value As Double)
            mvlrRetRepRecebido = Value
        End Set
    End Property
    Public Property tpInscricaoRepassado() As Short
        Get
            tpInscricaoRepassado = mtpInscricaoRepassado
        End Get
        Set(ByVal Value As Short)
            mtpInscricaoRepassado = Value
        End Set
    End Property
    Public Property nrInscricaoRepassado() As String
        Get
            nrInscricaoRepassado = mnrInscricaoRepassado
        End Get
        Set(ByVal Value As String)
            mnrInscricaoRepassado = Value
        End Set
    End Property
    ''' <summary>
    ''' Salva writes this value as it is held in memory, so a save can overwrite the sum SetTotal
    ''' stored. Run SetTotal again after changing vlrRepasseEfetuado.
    ''' </summary>
    Public Property vlrTotalRepasse() As Double
        Get
            vlrTotalRepasse = mvlrTotalRepasse
        End Get
        Set(ByVal Value As Double)
            mvlrTotalRepasse = Value
        End Set
    End Property
    Public Property cnpjAssocDesportiva() As String
        Get
            cnpjAssocDesportiva = mcnpjAssocDesportiva
        End Get
        Set(ByVal Value As String)
            mcnpjAssocDesportiva = Value
        End Set
    End Property
    Public Property nomeAssocDesportiva() As String
        Get
            nomeAssocDesportiva = mnomeAssocDesportiva
        End Get
        Set(ByVal Value As String)
            mnomeAssocDesportiva = Value
        End Set
    End Property
    Public Property tpRepasseEfetuado() As Short
        Get
            tpRepasseEfetuado = mtpRepasseEfetuado
        End Get
        Set(ByVal Value As Short)
            mtpRepasseEfetuado = Value
        End Set
    End Property
    Public Property dtRepasseEfetuado() As Object
        Get
            dtRepasseEfetuado = mdtRepasseEfetuado
        End Get
        Set(ByVal Value As Object)
            mdtRepasseEfetuado = Value
        End Set
    End Property
    ''' <summary>
    ''' SetTotal sums the stored column, not this property. A new amount set here counts toward the
    ''' total only after Salva has written it and SetTotal has run afterwards.
    ''' </summary>
    Public Property vlrRepasseEfetuado() As Double
        Get
            vlrRepasseEfetuado = mvlrRepasseEfetuado
        End Get
        Set(ByVal Value As Double)
            mvlrRepasseEfetuado = Value
        End Set
    End Property
    Public Property vlrretRepEfetuado() As Double
        Get
            vlrretRepEfetuado = mvlrRetRepEfetuado
        End Get
        Set(ByVal Value As Double)
            mvlrRetRepEfetuado = Value
        End Set
    End Property


    Public Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
            mCnx = New Connection
            mCnx = Value
            ' Assigning a connection also switches on whole-competence mode. To limit MontaSet or
            ' SetTotal to one key, set TotalSet = False after BDConexao, not before, or the key
            ' filter is lost.
            mTotalSet = True
        End Set
    End Property
    ''' <summary>
    ''' Read it straight after the call you are interested in, because the next call that sets
    ''' mRetorno replaces the value.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property
    ''' <summary>
    ''' True makes MontaSet read the whole competence and SetTotal total every group. False limits
    ''' both to the key held in the properties.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property
    ''' <summary>
    ''' Any value other than -1 unlocks MontaSet, SetTotal and BuscaChave.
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
    ''' Loads the first matching row into the properties; LeProximo moves on to the next ones.
    ''' </summary>
    Public Sub MontaSet()

        '*** Monta Recordset
        On Error GoTo Trata_Erro
        Dim wSQL As String = ""

        ' A missing connection is reported before any SQL is built, and Retorno becomes 2 with the
        ' old recordset left in place.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' mTipoBanco starts at -1 in New, so no read runs until BDClasse has been assigned.
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The earlier recordset reference is dropped here, so a new MontaSet restarts LeProximo
        ' from the first row of the new result.
        mDset = Nothing
        mDset = New Recordset

        ' The markers follow the value type: $[...] wraps text, % comes before integers, # before
        ' amounts and @ before dates. CR_Traduz turns the text into SQL for the connected
        ' database, and CR_SQLGerado holds the result that is executed.
        wSQL = "SELECT * FROM ESO_S1370_MENSAL_RECURSO_CLUBE"
        wSQL = wSQL & " WHERE "
        ' Text values are wrapped in $[ ] and numbers follow % directly. With CodEmpresa A1 and
        ' Competencia 7 the filter reads CodEmpresa =$[A1] AND Competencia = %7 before
        ' translation.
        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND Competencia = %" & mCompetencia
        ' With mTotalSet on, every row of the company and competence is read, in the order
        ' LeProximo walks them. With it off, the full eight-column key selects at most one record.
        If Not mTotalSet Then
            wSQL = wSQL & " AND NroFilial = %" & mNroFilial
            wSQL = wSQL & " AND indApuracao = %" & mindApuracao
            wSQL = wSQL & " AND perApuracao =$[" & mperApuracao & "]"
            wSQL = wSQL & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
            wSQL = wSQL & " AND InscricaoAgente =$[" & mInscricaoAgente & "]"
            wSQL = wSQL & " AND InscricaoOrigDest =$[" & mInscricaoOrigDest & "]"
        Else
            ' The sort uses the same columns as SetTotal's grouping, with InscricaoOrigDest last,
            ' so the rows that share one total come out next to each other while LeProximo walks
            ' them.
            wSQL = wSQL & " Order By NroFilial,InscricaoEmp,InscricaoAgente, indApuracao,perApuracao,InscricaoOrigDest ASC"
        End If

        With oSQL
            ' When translation fails, the handler message includes both the translation error and
            ' the SQL that was generated, and the method ends with Retorno 2 and no query run.
            If Not .CR_Traduz(wSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' Retorno uses the same codes across the class: 0 after a row is loaded or a write
        ' succeeds, 1 when there is no row, 2 on any error.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados copies the first row into the fields and sets Retorno to 0, or to 2 if a
        ' column fails to convert.
        sMoveDados()

        Exit Sub

Trata_Erro:

        ' Errors raised by Execute or by the recordset end here, and Retorno becomes 2.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Recomputes vlrTotalRepasse for each group as the sum of vlrRepasseEfetuado over its rows.
    ''' </summary>
    Public Sub SetTotal()

        '*** Monta Recordset
        On Error GoTo Trata_Erro
        Dim wSQL As String = ""

        ' The same two guards as MontaSet, with the same Retorno of 2 when either one fails.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The grouped result replaces any browse cursor from MontaSet, so a browse interrupted by
        ' SetTotal cannot be resumed with LeProximo.
        mDset = Nothing
        mDset = New Recordset
        ' A group is the full record key without InscricaoOrigDest. Every origin or destination
        ' under one establishment, agent and period therefore shares one total.
        wSQL = "SELECT CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAgente, indApuracao, perApuracao, "
        ' The alias vRepEf is the name the update loop reads the group sum from.
        wSQL = wSQL & " sum(vlrRepasseEfetuado) as vRepEf"
        wSQL = wSQL & " FROM ESO_S1370_MENSAL_RECURSO_CLUBE"
        wSQL = wSQL & " WHERE "
        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND Competencia = %" & mCompetencia
        ' With TotalSet False only one group is selected, namely the one matching the five group
        ' columns held in the properties. InscricaoOrigDest is left out because the sum spans all
        ' its values.
        If Not mTotalSet Then
            wSQL = wSQL & " AND NroFilial = %" & mNroFilial
            wSQL = wSQL & " AND indApuracao = %" & mindApuracao
            wSQL = wSQL & " AND perApuracao =$[" & mperApuracao & "]"
            wSQL = wSQL & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
            wSQL = wSQL & " AND InscricaoAgente =$[" & mInscricaoAgente & "]"
        End If
        ' GROUP BY and ORDER BY list the same seven columns, so each result row names exactly one
        ' group, and the loop below visits the groups in key order.
        wSQL = wSQL & " GROUP BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAgente, indApuracao, perApuracao"
        wSQL = wSQL & " ORDER BY CodEmpresa, Competencia, NroFilial, InscricaoEmp, InscricaoAgente, indApuracao, perApuracao"

        With oSQL
            If Not .CR_Traduz(wSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        ' No matching rows means nothing to update, and Retorno becomes 1. A run that completes
        ' does not set Retorno, so a caller sees the previous call's value.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' This loop consumes mDset and leaves it at EOF. LeProximo returns 1 until MontaSet runs
        ' again.
        Do While Not mDset.EOF

            ' The group's sum is written only to rows whose tpInscricaoRepassado is not 0. Rows
            ' with 0 keep their stored vlrTotalRepasse, but their amounts still count in the sum.
            ' Example: rows with vlrRepasseEfetuado 100, 250 and 50 and tpInscricaoRepassado 1, 1
            ' and 0 give vRepEf 400. The first two rows get 400 and the third is left alone.
            wSQL = "UPDATE ESO_S1370_MENSAL_RECURSO_CLUBE SET "
            ' The sum is taken from the current group row of mDset and written with the # amount
            ' marker.
            wSQL = wSQL & "vlrTotalRepasse = #" & mDset.Fields("vRepEf").Value
            wSQL = wSQL & " WHERE "
            ' The WHERE values come from the group row, not from the properties. With TotalSet on,
            ' each group therefore updates only its own rows.
            wSQL = wSQL & " CodEmpresa =$[" & mDset.Fields("CodEmpresa").Value & "]"
            wSQL = wSQL & " AND Competencia = %" & mDset.Fields("Competencia").Value
            wSQL = wSQL & " AND NroFilial = %" & mDset.Fields("NroFilial").Value
            wSQL = wSQL & " AND indApuracao = %" & mDset.Fields("indApuracao").Value
            wSQL = wSQL & " AND perApuracao =$[" & mDset.Fields("perApuracao").Value & "]"
            wSQL = wSQL & " AND InscricaoEmp =$[" & mDset.Fields("InscricaoEmp").Value & "]"
            wSQL = wSQL & " AND InscricaoAgente =$[" & mDset.Fields("InscricaoAgente").Value & "]"
            wSQL = wSQL & " AND tpInscricaoRepassado <>%0"

            With oSQL
                If Not .CR_Traduz(wSQL, False) Then
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                    mRetorno = 2
                    Exit Sub
                End If
                ' Each group's UPDATE is executed as soon as it is built. If a later group fails,
                ' the groups already processed keep their new totals unless the caller rolls back.
                mCnx.Execute(.CR_SQLGerado)
            End With

            ' Advancing after the update moves on to the next group. When the last group is done,
            ' EOF ends the loop.
            mDset.MoveNext()
        Loop

        Exit Sub

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Looks up the record by its full eight-column key and returns True when it exists.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        ' Errors jump to Trata_Erro, which clears both return values and still passes through
        ' Sai_Funcao to close the lookup recordset.
        On Error GoTo Trata_Erro

        Dim wDset As Recordset
        Dim wSQL As String = ""

        ' Both results are cleared first, so every early exit below leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        ' A missing connection or an unset BDClasse is reported and returns False, and the
        ' existing properties are left untouched.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        ' The lookup matches all eight key columns, so an existing row gives exactly one record to
        ' read.
        wSQL = "SELECT * FROM ESO_S1370_MENSAL_RECURSO_CLUBE"
        wSQL = wSQL & " WHERE "
        ' Inserir a chave da tabela
        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND Competencia = %" & mCompetencia
        wSQL = wSQL & " AND NroFilial = %" & mNroFilial
        wSQL = wSQL & " AND indApuracao = %" & mindApuracao
        wSQL = wSQL & " AND perApuracao =$[" & mperApuracao & "]"
        wSQL = wSQL & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
        wSQL = wSQL & " AND InscricaoAgente =$[" & mInscricaoAgente & "]"
        wSQL = wSQL & " AND InscricaoOrigDest =$[" & mInscricaoOrigDest & "]"

        With oSQL
            If Not .CR_Traduz(wSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Sai_Funcao
            End If
            ' The lookup uses a local recordset, which leaves mDset and any browse in progress
            ' untouched.
            wDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        With wDset
            If .EOF Then
                mChaveExiste = False
                BuscaChave = False
            Else
                ' Apart from the four amounts below, nothing is read from the found row. Every
                ' other property keeps the caller's value, and a later Salva(2) writes those
                ' values over the stored ones.
                mChaveExiste = True
                BuscaChave = True
                ' The four amounts read from the row are added to what the properties already
                ' hold, not copied over them. With vlrRepasseRecebido at 100 in memory and 250 on
                ' the row, the property becomes 350, and a following Salva(2) writes 350. Each
                ' call adds again, so a second BuscaChave before Salva counts the row twice.
                mvlrRepasseRecebido = mvlrRepasseRecebido + oLib.CR_fFormataValor(CStr(.Fields("vlrRepasseRecebido").Value))
                mvlrRetRepRecebido = mvlrRetRepRecebido + oLib.CR_fFormataValor(CStr(.Fields("vlrRetRepRecebido").Value))
                mvlrRepasseEfetuado = mvlrRepasseEfetuado + oLib.CR_fFormataValor(CStr(.Fields("vlrRepasseEfetuado").Value))
                mvlrRetRepEfetuado = mvlrRetRepEfetuado + oLib.CR_fFormataValor(CStr(.Fields("vlrretRepEfetuado").Value))
            End If
            ' The flag marks that the lookup ran, whether or not the row exists, and Salva
            ' requires it. mChaveExiste then tells Salva which mode is allowed. If translation
            ' fails or an error is raised, both flags stay False and Salva refuses.
            mBuscaChave = True
        End With

Sai_Funcao:

        ' The local recordset is closed on every path that reaches this label, including
        ' translation failure and errors handled in Trata_Erro.
        FechaRecordset(wDset)
        wDset = Nothing
        Exit Function

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Sai_Funcao

    End Function

    ''' <summary>
    ''' Retorno follows the class codes: 0 once the DELETE has been executed, even when it matched
    ''' no rows, and 2 on a translation failure or an error.
    ''' </summary>
    Public Sub ExcluiGeral()

        On Error GoTo Trata_Erro

        Dim wSQL As String = ""

        ' This removes every row of the company, competence and period, across all branches,
        ' establishments, agents and origins, not one record.
        wSQL = "DELETE FROM ESO_S1370_MENSAL_RECURSO_CLUBE"
        wSQL = wSQL & " WHERE "
        ' Inserir a chave da tabela
        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND Competencia = %" & mCompetencia
        ' Only four properties narrow the delete: CodEmpresa, Competencia, indApuracao and
        ' perApuracao. Set them correctly before calling, because every other property is ignored.
        wSQL = wSQL & " AND indApuracao = %" & mindApuracao
        wSQL = wSQL & " AND perApuracao =$[" & mperApuracao & "]"

        With oSQL
            If Not .CR_Traduz(wSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
            mCnx.Execute(.CR_SQLGerado)
        End With

        mRetorno = 0

        Exit Sub

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Writes the whole record from the fields, either as an insert or as an update. The fields
    ''' must already be filled, and BuscaChave must have run for the same key.
    ''' </summary>
    Public Sub Salva(pModo As Short)

        '*** Salva a tabela escolhida - Inserção / Alteração
        ' pModo : 1 - Inclusão
        '         2 - Alteração

        On Error GoTo Trata_Erro

        Dim wSQL As String = ""
        ' The internal mode: 1 builds the INSERT and 0 builds the UPDATE, derived from pModo and
        ' the lookup result.
        Dim wModo As Short = 0

        ' BuscaChave must have run for this same key first, because it sets both flags read here.
        ' pModo 1 is allowed only when no row exists, and 2 only when one does. The wrong pairing
        ' reports an error and stops without touching the table.
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If Not mChaveExiste Then
            If pModo = 1 Then
                wModo = 1
            Else
                ' Update was requested but the lookup found no row, so error 45 is reported and
                ' nothing is written.
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            ' Verifica a alteração
            If pModo = 1 Then
                ' Insert was requested but the row already exists, so error 15 is reported and
                ' nothing is written.
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                wModo = 0
            End If
        End If

' The retry target. Each branch below starts wSQL with a plain assignment, so a retry builds a
' fresh statement instead of appending to the old one.
Trata_Repete:

        If wModo = 1 Then
            ' The column list and the VALUES list each have 40 entries in the same order. Adding a
            ' column means adding it at the same position in both.
            wSQL = "INSERT INTO ESO_S1370_MENSAL_RECURSO_CLUBE("
            wSQL = wSQL & "CodEmpresa,"
            wSQL = wSQL & "Competencia,"
            wSQL = wSQL & "NroFilial,"
            wSQL = wSQL & "IndExportacao,"
            wSQL = wSQL & "Exportado,"
            wSQL = wSQL & "Evento,"
            wSQL = wSQL & "versao,"
            wSQL = wSQL & "idEvento,"
            wSQL = wSQL & "indRetificacao,"
            wSQL = wSQL & "nrRecibo,"
            wSQL = wSQL & "indApuracao,"
            wSQL = wSQL & "perApuracao,"
            wSQL = wSQL & "tpAmb,"
            wSQL = wSQL & "procEmi,"
            wSQL = wSQL & "indSegmento,"
            wSQL = wSQL & "verProc,"
            wSQL = wSQL & "tpInscricao,"
            wSQL = wSQL & "nrInscricao,"
            wSQL = wSQL & "InscricaoEmp,"
            wSQL = wSQL & "tpInscricaoAgente,"
            wSQL = wSQL & "nrInscricaoAgente,"
            wSQL = wSQL & "InscricaoAgente,"
            wSQL = wSQL & "tpInscricaoOrigDest,"
            wSQL = wSQL & "nrInscricaoOrigDest,"
            wSQL = wSQL & "InscricaoOrigDest,"
            wSQL = wSQL & "cnpjEmpOrigemRecurso,"
            wSQL = wSQL & "nomeEmpOrigemRecurso,"
            wSQL = wSQL & "tpRepasseRecebido,"
            wSQL = wSQL & "dtRepasseRecebido,"
            wSQL = wSQL & "vlrRepasseRecebido,"
            wSQL = wSQL & "vlrRetRepRecebido,"
            wSQL = wSQL & "tpInscricaoRepassado,"
            wSQL = wSQL & "nrInscricaoRepassado,"
            wSQL = wSQL & "vlrTotalRepasse,"
            wSQL = wSQL & "cnpjAssocDesportiva,"
            wSQL = wSQL & "nomeAssocDesportiva,"
            wSQL = wSQL & "tpRepasseEfetuado,"
            wSQL = wSQL & "dtRepasseEfetuado,"
            wSQL = wSQL & "vlrRepasseEfetuado,"
            wSQL = wSQL & "vlrRetRepEfetuado)"

            wSQL = wSQL & " VALUES ("
            ' Each value uses the marker for its column type: $[ ] for text, % for codes, # for
            ' amounts and @ for dates, matching the markers used in MontaSet.
            wSQL = wSQL & "$[" & mCodEmpresa & "],"
            wSQL = wSQL & "%" & mCompetencia & ","
            wSQL = wSQL & "%" & mNroFilial & ","
            wSQL = wSQL & "$[" & mIndExportacao & "],"
            wSQL = wSQL & "$[" & mExportado & "],"
            wSQL = wSQL & "$[" & mEvento & "],"
            wSQL = wSQL & "$[" & mversao & "],"
            wSQL = wSQL & "$[" & midEvento & "],"
            wSQL = wSQL & "%" & mindRetificacao & ","
            wSQL = wSQL & "$[" & mnrRecibo & "],"
            wSQL = wSQL & "%" & mindApuracao & ","
            wSQL = wSQL & "$[" & mperApuracao & "],"
            wSQL = wSQL & "%" & mtpAmb & ","
            wSQL = wSQL & "%" & mprocEmi & ","
            wSQL = wSQL & "%" & mindSegmento & ","
            wSQL = wSQL & "$[" & mverProc & "],"
            wSQL = wSQL & "%" & mtpInscricao & ","
            wSQL = wSQL & "$[" & mnrInscricao & "],"
            wSQL = wSQL & "$[" & mInscricaoEmp & "],"
            wSQL = wSQL & "%" & mtpInscricaoAgente & ","
            wSQL = wSQL & "$[" & mnrInscricaoAgente & "],"
            wSQL = wSQL & "$[" & mInscricaoAgente & "],"
            wSQL = wSQL & "%" & mtpInscricaoOrigDest & ","
            wSQL = wSQL & "$[" & mnrInscricaoOrigDest & "],"
            wSQL = wSQL & "$[" & mInscricaoOrigDest & "],"
            wSQL = wSQL & "$[" & mcnpjEmpOrigemRecurso & "],"
            wSQL = wSQL & "$[" & mnomeEmpOrigemRecurso & "],"
            wSQL = wSQL & "%" & mtpRepasseRecebido & ","
            ' On insert only a blank or all-space value becomes NULL. Any other content is sent as
            ' it stands, with the @ date marker. sMoveDados turns a NULL date into "", so a row
            ' that is read and saved again keeps its NULL.
            If Trim(mdtRepasseRecebido) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mdtRepasseRecebido & ","
            End If
            ' Amounts are concatenated from the Double fields as they are held. When BuscaChave
            ' found the row, they already include the added stored values.
            wSQL = wSQL & "#" & mvlrRepasseRecebido & ","
            wSQL = wSQL & "#" & mvlrRetRepRecebido & ","
            wSQL = wSQL & "%" & mtpInscricaoRepassado & ","
            wSQL = wSQL & "$[" & mnrInscricaoRepassado & "],"
            ' Written as held in memory. The table keeps this figure until SetTotal recomputes it
            ' for the group.
            wSQL = wSQL & "#" & mvlrTotalRepasse & ","
            wSQL = wSQL & "$[" & mcnpjAssocDesportiva & "],"
            wSQL = wSQL & "$[" & mnomeAssocDesportiva & "],"
            wSQL = wSQL & "%" & mtpRepasseEfetuado & ","
            If Trim(mdtRepasseEfetuado) = "" Then
                wSQL = wSQL & "NULL,"
            Else
                wSQL = wSQL & "@" & mdtRepasseEfetuado & ","
            End If
            wSQL = wSQL & "#" & mvlrRepasseEfetuado & ","
            wSQL = wSQL & "#" & mvlrRetRepEfetuado & ")"

        Else
            ' Key columns appear only in the WHERE clause, never in SET. Moving a record to
            ' another key therefore takes Exclui followed by an insert.
            wSQL = "UPDATE ESO_S1370_MENSAL_RECURSO_CLUBE SET "
            ' Every non-key column is rewritten, so a property the caller never set overwrites the
            ' stored value with its current content, for example "" or 0 after New.
            wSQL = wSQL & "IndExportacao =$[" & mIndExportacao & "],"
            wSQL = wSQL & "Exportado =$[" & mExportado & "],"
            wSQL = wSQL & "Evento =$[" & mEvento & "],"
            wSQL = wSQL & "versao =$[" & mversao & "],"
            wSQL = wSQL & "idEvento =$[" & midEvento & "],"
            wSQL = wSQL & "indRetificacao = %" & mindRetificacao & ","
            wSQL = wSQL & "nrRecibo =$[" & mnrRecibo & "],"
            wSQL = wSQL & "tpAmb = %" & mtpAmb & ","
            wSQL = wSQL & "procEmi = %" & mprocEmi & ","
            wSQL = wSQL & "indSegmento = %" & mindSegmento & ","
            wSQL = wSQL & "verProc =$[" & mverProc & "],"
            wSQL = wSQL & "tpInscricao = %" & mtpInscricao & ","
            wSQL = wSQL & "nrInscricao =$[" & mnrInscricao & "],"
            wSQL = wSQL & "tpInscricaoAgente = %" & mtpInscricaoAgente & ","
            wSQL = wSQL & "nrInscricaoAgente =$[" & mnrInscricaoAgente & "],"
            wSQL = wSQL & "tpInscricaoOrigDest = %" & mtpInscricaoOrigDest & ","
            wSQL = wSQL & "nrInscricaoOrigDest =$[" & mnrInscricaoOrigDest & "],"
            wSQL = wSQL & "cnpjEmpOrigemRecurso =$[" & mcnpjEmpOrigemRecurso & "],"
            wSQL = wSQL & "nomeEmpOrigemRecurso =$[" & mnomeEmpOrigemRecurso & "],"
            wSQL = wSQL & "tpRepasseRecebido = %" & mtpRepasseRecebido & ","
            ' On update anything that is not a date, blank included, is written as NULL. This is a
            ' wider test than the insert branch uses.
            If Not VB6Methods.IsDate6(mdtRepasseRecebido) Then
                wSQL = wSQL & "dtRepasseRecebido = NULL,"
            Else
                wSQL = wSQL & "dtRepasseRecebido = @" & mdtRepasseRecebido & ","
            End If
            wSQL = wSQL & "vlrRepasseRecebido = #" & mvlrRepasseRecebido & ","
            wSQL = wSQL & "vlrRetRepRecebido = #" & mvlrRetRepRecebido & ","
            wSQL = wSQL & "tpInscricaoRepassado = %" & mtpInscricaoRepassado & ","
            wSQL = wSQL & "nrInscricaoRepassado =$[" & mnrInscricaoRepassado & "],"
            wSQL = wSQL & "vlrTotalRepasse = #" & mvlrTotalRepasse & ","
            wSQL = wSQL & "cnpjAssocDesportiva =$[" & mcnpjAssocDesportiva & "],"
            wSQL = wSQL & "nomeAssocDesportiva =$[" & mnomeAssocDesportiva & "],"
            wSQL = wSQL & "tpRepasseEfetuado = %" & mtpRepasseEfetuado & ","
            If Not VB6Methods.IsDate6(mdtRepasseEfetuado) Then
                wSQL = wSQL & "dtRepasseEfetuado = NULL,"
            Else
                wSQL = wSQL & "dtRepasseEfetuado = @" & mdtRepasseEfetuado & ","
            End If
            wSQL = wSQL & "vlrRepasseEfetuado = #" & mvlrRepasseEfetuado & ","
            wSQL = wSQL & "vlrRetRepEfetuado = #" & mvlrRetRepEfetuado
            ' The WHERE clause repeats the eight key columns exactly as BuscaChave matched them,
            ' so the update reaches only the row whose existence the lookup confirmed.
            wSQL = wSQL & " WHERE "
            wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
            wSQL = wSQL & " AND Competencia = %" & mCompetencia
            wSQL = wSQL & " AND NroFilial = %" & mNroFilial
            wSQL = wSQL & " AND indApuracao = %" & mindApuracao
            wSQL = wSQL & " AND perApuracao =$[" & mperApuracao & "]"
            wSQL = wSQL & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
            wSQL = wSQL & " AND InscricaoAgente =$[" & mInscricaoAgente & "]"
            wSQL = wSQL & " AND InscricaoOrigDest =$[" & mInscricaoOrigDest & "]"

        End If

        ' INSERT and UPDATE share this single translation and execution step. A translation
        ' failure reports error 1019, and Retorno becomes 2.
        With oSQL
            If Not .CR_Traduz(wSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
            mCnx.Execute(.CR_SQLGerado)
        End With

        ' Retorno is 0 only once the statement has executed without raising an error.
        mRetorno = 0

Trata_Fim:

        Exit Sub

Trata_Erro:

        ' When the error handler returns 4, the whole statement is rebuilt from the current
        ' properties and run again. Any other answer ends with mRetorno = 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume Trata_Repete
        End If
        mRetorno = 2

        ' Resume clears the pending error and leaves through Trata_Fim, so Salva returns normally
        ' with Retorno 2.
        Resume Trata_Fim

    End Sub

    ''' <summary>
    ''' Copies every column of mDset's current row into the matching field. MontaSet calls it for
    ''' the first row and LeProximo for each row after that.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo Trata_Erro

        ' MontaSet and LeProximo check the recordset before calling here, so these guards only
        ' repeat those tests, and both give Retorno 1.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' NULL columns become "" for text and dates and 0 for codes and amounts. The properties
        ' therefore never hold DBNull, and Salva can rebuild its literals from them.
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            ' A stored value outside the field's range raises an error. Trata_Erro then sets
            ' Retorno to 2, and the fields before that column already hold the new row while the
            ' rest keep the old one.
            mCompetencia = mDset.Fields("Competencia").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = CStr(mDset.Fields("IndExportacao").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = CStr(mDset.Fields("Exportado").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = CStr(mDset.Fields("Evento").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            mversao = CStr(mDset.Fields("versao").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = CStr(mDset.Fields("idEvento").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = CStr(mDset.Fields("nrRecibo").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indApuracao").Value) Then
            mindApuracao = 0
        Else
            mindApuracao = mDset.Fields("indApuracao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("perApuracao").Value) Then
            mperApuracao = ""
        Else
            mperApuracao = CStr(mDset.Fields("perApuracao").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("indSegmento").Value) Then
            mindSegmento = 0
        Else
            mindSegmento = mDset.Fields("indSegmento").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = CStr(mDset.Fields("verProc").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = CStr(mDset.Fields("nrInscricao").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("InscricaoEmp").Value) Then
            mInscricaoEmp = ""
        Else
            mInscricaoEmp = CStr(mDset.Fields("InscricaoEmp").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricaoAgente").Value) Then
            mtpInscricaoAgente = 0
        Else
            mtpInscricaoAgente = mDset.Fields("tpInscricaoAgente").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricaoAgente").Value) Then
            mnrInscricaoAgente = ""
        Else
            mnrInscricaoAgente = CStr(mDset.Fields("nrInscricaoAgente").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("InscricaoAgente").Value) Then
            mInscricaoAgente = ""
        Else
            mInscricaoAgente = CStr(mDset.Fields("InscricaoAgente").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricaoOrigDest").Value) Then
            mtpInscricaoOrigDest = 0
        Else
            mtpInscricaoOrigDest = mDset.Fields("tpInscricaoOrigDest").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricaoOrigDest").Value) Then
            mnrInscricaoOrigDest = ""
        Else
            mnrInscricaoOrigDest = CStr(mDset.Fields("nrInscricaoOrigDest").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("InscricaoOrigDest").Value) Then
            mInscricaoOrigDest = ""
        Else
            mInscricaoOrigDest = CStr(mDset.Fields("InscricaoOrigDest").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("cnpjEmpOrigemRecurso").Value) Then
            mcnpjEmpOrigemRecurso = ""
        Else
            mcnpjEmpOrigemRecurso = CStr(mDset.Fields("cnpjEmpOrigemRecurso").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nomeEmpOrigemRecurso").Value) Then
            mnomeEmpOrigemRecurso = ""
        Else
            mnomeEmpOrigemRecurso = CStr(mDset.Fields("nomeEmpOrigemRecurso").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpRepasseRecebido").Value) Then
            mtpRepasseRecebido = 0
        Else
            mtpRepasseRecebido = mDset.Fields("tpRepasseRecebido").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("dtRepasseRecebido").Value) Then
            mdtRepasseRecebido = ""
        Else
            ' A non-null date is kept as the field's own value, which Salva later sends with the @
            ' marker.
            mdtRepasseRecebido = mDset.Fields("dtRepasseRecebido").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("vlrRepasseRecebido").Value) Then
            mvlrRepasseRecebido = 0
        Else
            ' Amounts go through CStr and CR_fFormataValor rather than a direct cast, the same
            ' route BuscaChave uses when it adds stored values.
            mvlrRepasseRecebido = oLib.CR_fFormataValor(CStr(mDset.Fields("vlrRepasseRecebido").Value))
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("vlrRetRepRecebido").Value) Then
            mvlrRetRepRecebido = 0
        Else
            mvlrRetRepRecebido = oLib.CR_fFormataValor(CStr(mDset.Fields("vlrRetRepRecebido").Value))
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricaoRepassado").Value) Then
            mtpInscricaoRepassado = 0
        Else
            mtpInscricaoRepassado = mDset.Fields("tpInscricaoRepassado").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricaoRepassado").Value) Then
            mnrInscricaoRepassado = ""
        Else
            mnrInscricaoRepassado = CStr(mDset.Fields("nrInscricaoRepassado").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("vlrTotalRepasse").Value) Then
            mvlrTotalRepasse = 0
        Else
            ' Loads the stored total, which reflects the latest SetTotal run unless a Salva has
            ' written something else since.
            mvlrTotalRepasse = oLib.CR_fFormataValor(CStr(mDset.Fields("vlrTotalRepasse").Value))
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("cnpjAssocDesportiva").Value) Then
            mcnpjAssocDesportiva = ""
        Else
            mcnpjAssocDesportiva = CStr(mDset.Fields("cnpjAssocDesportiva").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nomeAssocDesportiva").Value) Then
            mnomeAssocDesportiva = ""
        Else
            mnomeAssocDesportiva = CStr(mDset.Fields("nomeAssocDesportiva").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpRepasseEfetuado").Value) Then
            mtpRepasseEfetuado = 0
        Else
            mtpRepasseEfetuado = mDset.Fields("tpRepasseEfetuado").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("dtRepasseEfetuado").Value) Then
            mdtRepasseEfetuado = ""
        Else
            mdtRepasseEfetuado = mDset.Fields("dtRepasseEfetuado").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("vlrRepasseEfetuado").Value) Then
            mvlrRepasseEfetuado = 0
        Else
            mvlrRepasseEfetuado = oLib.CR_fFormataValor(CStr(mDset.Fields("vlrRepasseEfetuado").Value))
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("vlrretRepEfetuado").Value) Then
            mvlrRetRepEfetuado = 0
        Else
            mvlrRetRepEfetuado = oLib.CR_fFormataValor(CStr(mDset.Fields("vlrretRepEfetuado").Value))
        End If

        ' Retorno 0 is set only after all columns have been copied, so a caller's loop on Retorno
        ' = 0 never sees a half-loaded row reported as success.
        mRetorno = 0

        Exit Sub

Trata_Erro:

        ' Conversion failures on any column end here with Retorno 2. The fields keep whatever had
        ' been copied before the failing column.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub


    ''' <summary>
    ''' Unlike Salva, this method does not need BuscaChave first. Retorno is 0 after the DELETE
    ''' runs, even if no row matched the key.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo Trata_Erro

        Dim wSQL As String = ""

        ' This deletes the single record named by the same eight-column key that BuscaChave and
        ' Salva use.
        wSQL = "DELETE FROM ESO_S1370_MENSAL_RECURSO_CLUBE"
        wSQL = wSQL & " WHERE "
        ' Inserir a chave da tabela
        wSQL = wSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        wSQL = wSQL & " AND Competencia = %" & mCompetencia
        wSQL = wSQL & " AND NroFilial = %" & mNroFilial
        wSQL = wSQL & " AND indApuracao = %" & mindApuracao
        wSQL = wSQL & " AND perApuracao =$[" & mperApuracao & "]"
        wSQL = wSQL & " AND InscricaoEmp =$[" & mInscricaoEmp & "]"
        wSQL = wSQL & " AND InscricaoAgente =$[" & mInscricaoAgente & "]"
        wSQL = wSQL & " AND InscricaoOrigDest =$[" & mInscricaoOrigDest & "]"

        With oSQL
            If Not .CR_Traduz(wSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
            ' The statement runs on mCnx directly, and a connection that has not been assigned
            ' raises an error that the handler turns into Retorno 2.
            mCnx.Execute(.CR_SQLGerado)
        End With

        mRetorno = 0

        Exit Sub

Trata_Erro:

        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances the recordset opened by MontaSet and loads the next row into the properties.
    ''' </summary>
    Public Sub LeProximo()

        ' Errors are ignored here, but a MoveNext past the end is still caught by the EOF test
        ' below and gives Retorno = 1.
        On Error Resume Next

        ' Nothing to move when neither MontaSet nor SetTotal has created a recordset, so Retorno
        ' becomes 1.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' MontaSet has already loaded the first row, so the first LeProximo after it moves to the
        ' second. A browse loop therefore processes the current row first, then calls LeProximo
        ' while Retorno stays 0.
        Call mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets Retorno to 0 for a loaded row, or to 2 if a conversion fails.
        Call sMoveDados()

    End Sub

#Region "Construtores e Destrutores de Classe"
    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        ' Errors are suppressed, so cleanup finishes even when the recordset was never opened or
        ' is already closed.
        On Error Resume Next
        ' The recordset is closed and the references dropped. Nothing here calls Close on the
        ' connection, so the caller that supplied the connection still owns it.
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

    ''' <summary>
    ''' String fields start as "". Numeric fields keep 0, the two date fields keep Nothing, and
    ''' mTotalSet stays False until BDConexao assigns a connection.
    ''' </summary>
    Public Sub New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        ' -1 blocks reads until BDClasse is assigned.
        mTipoBanco = -1

        mCodEmpresa = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        mversao = ""
        midEvento = ""
        mnrRecibo = ""
        mperApuracao = ""
        mverProc = ""
        mnrInscricao = ""
        mInscricaoEmp = ""
        mnrInscricaoAgente = ""
        mInscricaoAgente = ""
        mnrInscricaoOrigDest = ""
        mInscricaoOrigDest = ""
        mcnpjEmpOrigemRecurso = ""
        mnomeEmpOrigemRecurso = ""
        mnrInscricaoRepassado = ""
        mcnpjAssocDesportiva = ""
        mnomeAssocDesportiva = ""
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs the same cleanup as Class_Terminate_VB6, which releases the recordset and both
    ''' references, and tells the runtime not to finalize this object.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing argument is not checked, so both paths run the same cleanup.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#End Region

End Class
