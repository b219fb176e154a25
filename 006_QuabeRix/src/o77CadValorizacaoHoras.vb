' Loads, saves and lists rows of the CPA_OCORRENCIA_BH table as o77ValorizacaoHoras objects kept
' in a Collection. The caller sets BDConexao and BDClasse first: every data method raises error
' 1002 when there is no connection and 1020 while the database type is still the -1 set in New.
' Carrega and CarregaRubricas each replace the shared collection, which Item, Contador and
' Ocorrencias then expose. Salva writes one object and uses BuscaChave to choose between a delete
' and an insert. Query text is passed to oSQL.CR_Traduz before it runs, and a False result raises
' 1019.
Imports VB = Microsoft.VisualBasic
Imports System.Math

Imports ADODB
Friend Class o77CadValorizacaoHoras
    Implements IDisposable

    '*** Declaracao de constantes 

    Const ctObj As String = "o77CadValorizacaoHoras:"
    ''' <summary>
    ''' ctObj plus the method name forms the Source of each raised error, and ctErr is passed in the
    ''' HelpFile argument of Err.Raise.
    ''' </summary>
    Const ctErr As String = "MITADEX"


    '*** Declaracao de Variaveis Privadas
    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    Private mOcorrencias As Collection
    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 means no database type has been set yet, and the data methods refuse to run in that
    ''' state.
    ''' </summary>
    Private mTipoBanco As Short '== -1

    '*** Declaracao de Variaveis Publicas

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal vConexao As ADODB.Connection)
            ' The value kept is the caller's own connection object, so closing it elsewhere also
            ' affects this class.
            mCnx = New ADODB.Connection
            mCnx = vConexao
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal pTipoBanco As Short)
            mTipoBanco = pTipoBanco
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal pOrdemSet As Short)
            mOrdemSet = pOrdemSet
        End Set
    End Property

    Public ReadOnly Property Ocorrencias() As Collection
        Get
            Ocorrencias = mOcorrencias
        End Get
    End Property

    ''' <summary>
    ''' The index goes straight to the Collection, which counts from 1.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77ValorizacaoHoras
        Get
            Item = mOcorrencias(pIndice)
        End Get
    End Property
    ''' <summary>
    ''' When the last load returned no rows mOcorrencias is Nothing, so reading Count here raises an
    ''' error instead of returning 0.
    ''' </summary>
    Public ReadOnly Property Contador() As Short
        Get
            Contador = mOcorrencias.Count()
        End Get
    End Property

    ''' <summary>
    ''' Replaces the collection with every row, or with only the rows of one Sindicato when pSind is
    ''' not blank, each mapped into a new o77ValorizacaoHoras.
    ''' </summary>
    Public Sub Carrega(ByVal pSind As String)
        Dim xObjeto As o77ValorizacaoHoras = New o77ValorizacaoHoras
        Dim xSQL As String = ""
        Dim xRsAux As ADODB.Recordset

        If mCnx Is Nothing Then
            Err().Raise(1002, ctObj & "Carrega", Nothing, ctErr, Nothing)
        End If

        If mTipoBanco = -1 Then
            Err().Raise(1020, ctObj & "Carrega", Nothing, ctErr, Nothing)
        End If

        xRsAux = New ADODB.Recordset
        ' The old collection is dropped before the query runs, so an empty result or a raised
        ' error leaves Nothing here rather than the previous load.
        If mOcorrencias Is Nothing = False Then
            mOcorrencias = Nothing
        End If
        Err.Clear()

        '*** select padrao, com filtros extras
        xSQL = "SELECT * FROM CPA_OCORRENCIA_BH"
        If Trim(pSind) <> "" Then
            ' The value sits inside $[ ] markers with no quote doubling, unlike the other queries,
            ' so how it becomes SQL text is left to CR_Traduz.
            xSQL = xSQL & " WHERE Sindicato = $[" & pSind & "]"
        End If

        ' Rows arrive grouped by Sindicato and then by code, which is the order the collection
        ' keeps.
        xSQL = xSQL & " ORDER BY Sindicato, CodigoOcor"
        With oSQL
            If .CR_Traduz(xSQL, False) = True Then
                xRsAux = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err().Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, Nothing)
            End If
        End With


        If xRsAux.EOF = False Then
            mOcorrencias = New Collection
            Do While xRsAux.EOF = False
                xObjeto = New o77ValorizacaoHoras

                With xObjeto
                    .Sindicato = "" & xRsAux.Fields("Sindicato").Value
                    ' Prefixing 0 turns a Null into "0", and a value of 12 becomes "012", which
                    ' converts back to 12 when assigned to a number.
                    .Codigo = 0 & xRsAux.Fields("CodigoOcor").Value
                    .SindicatoOcor = "" & xRsAux.Fields("SindicatoOcor").Value
                    .TpPessoa = "" & xRsAux.Fields("TpPessoaOcor").Value
                    .Quantidade = 0 & xRsAux.Fields("Quantidade").Value
                    ' "XXX" and "XX" are the stored markers for blank values, so they are turned
                    ' back into empty strings here; Salva does the reverse.
                    .SindicatoOcor = If(.SindicatoOcor = "XXX", "", .SindicatoOcor)
                    .TpPessoa = If(.TpPessoa = "XX", "", .TpPessoa)
                    ' Val reads the leading number, so a Null gives "0" → 0 and 1 gives "01" → 1
                    ' before the narrowing to Short.
                    .Natureza = CShort(Val(0 & xRsAux.Fields("Natureza").Value))
                    .Pagamento = "" & xRsAux.Fields("Pagamento").Value
                    .Desconto = "" & xRsAux.Fields("Desconto").Value
                    .Compensacao = "" & xRsAux.Fields("Compensacao").Value

                End With

                mOcorrencias.Add(xObjeto)
                xRsAux.MoveNext()
                VBLibrary.VB6Methods.DoEvents6()
            Loop

        End If

        xRsAux.Close()
        xRsAux = Nothing

    End Sub


    ''' <summary>
    ''' When a row with the same four-part key exists, this deletes it; otherwise it inserts the
    ''' object. It then updates fields on every Natureza 1 row of the same Sindicato.
    ''' </summary>
    Public Sub Salva(ByVal pObjeto As o77ValorizacaoHoras)
        Dim xSQL As String = ""

        If mCnx Is Nothing Then
            Err().Raise(1002, ctObj & "Inclui", Nothing, ctErr, Nothing)
        End If

        If mTipoBanco = -1 Then
            Err().Raise(1020, ctObj & "Inclui", Nothing, ctErr, Nothing)
        End If

        ' These assignments change the caller's object, so after this call its blank fields hold
        ' the markers instead of "".
        If pObjeto.SindicatoOcor = "" Then pObjeto.SindicatoOcor = "XXX"
        If pObjeto.TpPessoa = "" Then pObjeto.TpPessoa = "XX"
        ' The lookup uses the marker values, so a blank SindicatoOcor matches rows stored with
        ' "XXX".
        If BuscaChave(pObjeto.Sindicato, pObjeto.Codigo, pObjeto.SindicatoOcor, pObjeto.TpPessoa) = True Then

            With pObjeto
                xSQL = "delete from CPA_OCORRENCIA_BH "
                xSQL = xSQL & " WHERE Sindicato = '" & TxtSQL(.Sindicato) & "'"
                xSQL = xSQL & " AND CodigoOcor = " & .Codigo
                xSQL = xSQL & " AND SindicatoOcor = '" & TxtSQL(.SindicatoOcor) & "'"
                xSQL = xSQL & " AND TpPessoaOcor = '" & TxtSQL(.TpPessoa) & "'"

            End With
        Else
            With pObjeto
                xSQL = "INSERT INTO CPA_OCORRENCIA_BH("

                xSQL = xSQL & "Sindicato,"
                xSQL = xSQL & "CodigoOcor,"
                xSQL = xSQL & "SindicatoOcor,"
                xSQL = xSQL & "TpPessoaOcor,"
                xSQL = xSQL & "Natureza,"
                xSQL = xSQL & "Pagamento,"
                xSQL = xSQL & "Desconto,"
                xSQL = xSQL & "Compensacao)"
                xSQL = xSQL & " VALUES ("

                xSQL = xSQL & "'" & TxtSQL(.Sindicato) & "',"
                xSQL = xSQL & .Codigo & ","
                xSQL = xSQL & "'" & TxtSQL(.SindicatoOcor) & "',"
                xSQL = xSQL & "'" & TxtSQL(.TpPessoa) & "',"
                xSQL = xSQL & .Natureza & ",'"
                xSQL = xSQL & TxtSQL(.Pagamento) & "','"
                xSQL = xSQL & TxtSQL(.Desconto) & "','"
                xSQL = xSQL & TxtSQL(.Compensacao) & "')"


            End With

        End If

        With oSQL
            If .CR_Traduz(xSQL, True) = True Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Err().Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, Nothing)
            End If
        End With
        ' Quantidade is not part of the INSERT. It is written only here, and to all Natureza 1
        ' rows of the Sindicato, not just this key. For example, "8" sets 8 on each of them, while
        ' a blank or 0 skips the update.
        If Val(pObjeto.Quantidade) > 0 Then
            xSQL = "Update CPA_OCORRENCIA_BH set Quantidade = " & Val(pObjeto.Quantidade) & " Where Sindicato = '" & TxtSQL(pObjeto.Sindicato) & "' and Natureza = 1"
            ' These updates run directly on HSIS.BDConexao rather than mCnx, and they do not go
            ' through CR_Traduz.
            HSIS.BDConexao.Execute(xSQL, , -1)
        End If

        ' Pagamento, Desconto and Compensacao are copied onto every Natureza 1 row of the
        ' Sindicato, even when the object itself was deleted above.
        xSQL = "Update CPA_OCORRENCIA_BH set Pagamento = '" & TxtSQL(pObjeto.Pagamento) & "' Where Sindicato = '" & TxtSQL(pObjeto.Sindicato) & "' and Natureza = 1"
        HSIS.BDConexao.Execute(xSQL, , -1)
        xSQL = "Update CPA_OCORRENCIA_BH set Desconto = '" & TxtSQL(pObjeto.Desconto) & "' Where Sindicato = '" & TxtSQL(pObjeto.Sindicato) & "' and Natureza = 1"
        HSIS.BDConexao.Execute(xSQL, , -1)
        xSQL = "Update CPA_OCORRENCIA_BH set Compensacao = '" & TxtSQL(pObjeto.Compensacao) & "' Where Sindicato = '" & TxtSQL(pObjeto.Sindicato) & "' and Natureza = 1"
        HSIS.BDConexao.Execute(xSQL, , -1)


    End Sub

    ''' <summary>
    ''' Returns True when at least one row matches all four key columns exactly, and False
    ''' otherwise.
    ''' </summary>
    Private Function BuscaChave(ByVal pSind As String, ByVal pCodigo As Short, ByVal pSindOcor As String, ByVal pTpPes As String) As Boolean
        Dim xRsAux As ADODB.Recordset = Nothing
        Dim xSQL As String = ""

        If mCnx Is Nothing Then
            Err().Raise(1002, ctObj & "BuscaChave", Nothing, ctErr, Nothing)
        End If

        If mTipoBanco = -1 Then
            Err().Raise(1020, ctObj & "BuscaChave", Nothing, ctErr, Nothing)
        End If

        xSQL = "SELECT * FROM CPA_OCORRENCIA_BH"
        xSQL = xSQL & " WHERE Sindicato = '" & TxtSQL(pSind) & "'"
        xSQL = xSQL & " AND CodigoOcor = " & pCodigo
        xSQL = xSQL & " AND SindicatoOcor = '" & TxtSQL(pSindOcor) & "'"
        xSQL = xSQL & " AND TpPessoaOcor = '" & TxtSQL(pTpPes) & "'"

        With oSQL
            If .CR_Traduz(xSQL, True) = True Then
                xRsAux = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err().Raise(1019, ctObj & "BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, Nothing)
            End If
        End With

        ' Only whether any row came back matters; the row contents are not read.
        If xRsAux.EOF = True Then
            BuscaChave = False
        Else
            BuscaChave = True
        End If
        xRsAux.Close()
        xRsAux = Nothing

    End Function

    ''' <summary>
    ''' Doubles each single quote so the value stays inside its SQL literal. For example, D'AGUA
    ''' becomes D''AGUA.
    ''' </summary>
    Private Function TxtSQL(ByVal pValor As String) As String
        TxtSQL = Replace(pValor, "'", "''")
    End Function

    Private Sub Class_Initialize_VB6()
        '*** Inicialização da instância (construtor da classe)
    End Sub
    ''' <summary>
    ''' Only drops this instance's references. The connection is not closed, because it belongs to
    ''' the caller.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        '*** Terminate tem de ter "On Error Resume Next" ! ! !
        On Error Resume Next
        '*** Finalização da instância (destrutor da classe)
        mDset = Nothing
        mCnx = Nothing


    End Sub

    ''' <summary>
    ''' Replaces the collection with one object for each distinct combination of Sindicato,
    ''' Pagamento, Desconto and Compensacao. The other fields keep their defaults.
    ''' </summary>
    Public Sub CarregaRubricas()
        Dim xObjeto As o77ValorizacaoHoras = New o77ValorizacaoHoras
        Dim xSQL As String = ""
        Dim xRsAux As ADODB.Recordset

        If mCnx Is Nothing Then
            Err().Raise(1002, ctObj & "CarregaRubricas", Nothing, ctErr, Nothing)
        End If

        If mTipoBanco = -1 Then
            Err().Raise(1020, ctObj & "CarregaRubricas", Nothing, ctErr, Nothing)
        End If

        xRsAux = New ADODB.Recordset
        If mOcorrencias Is Nothing = False Then
            mOcorrencias = Nothing
        End If
        Err.Clear()

        '*** select padrao, com filtros extras
        xSQL = "SELECT distinct Sindicato,Pagamento,Desconto,Compensacao FROM CPA_OCORRENCIA_BH"

        With oSQL
            If .CR_Traduz(xSQL, False) = True Then
                xRsAux = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err().Raise(1019, ctObj & "CarregaRubricas", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, Nothing)
            End If
        End With


        ' As in Carrega, no rows leaves mOcorrencias as Nothing.
        If xRsAux.EOF = False Then
            mOcorrencias = New Collection
            Do While xRsAux.EOF = False
                xObjeto = New o77ValorizacaoHoras

                xObjeto.Sindicato = "" & xRsAux.Fields("Sindicato").Value
                xObjeto.Pagamento = "" & xRsAux.Fields("Pagamento").Value
                xObjeto.Desconto = "" & xRsAux.Fields("Desconto").Value
                xObjeto.Compensacao = "" & xRsAux.Fields("Compensacao").Value

                mOcorrencias.Add(xObjeto)
                xRsAux.MoveNext()
                VBLibrary.VB6Methods.DoEvents6()
            Loop

        End If

        xRsAux.Close()
        xRsAux = Nothing

    End Sub


    Public Sub New()
        MyBase.New()
        mCnx = Nothing
        mDset = Nothing
        ' Starting at -1 forces BDClasse to be set before any load or save succeeds.
        mTipoBanco = -1

        Class_Initialize_VB6()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs the same cleanup whatever the value of disposing, so calling Dispose releases the
    ''' connection reference held here.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
