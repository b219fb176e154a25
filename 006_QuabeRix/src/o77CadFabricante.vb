' Reads and changes manufacturer rows in table CPA_FABRICANTE through an ADODB connection supplied
' by the caller, and keeps the rows loaded by Carrega as o77Fabricante objects in a Collection.
' Every data method first checks that BDConexao is set and that BDClasse has been assigned. It
' then builds SQL text with a "%" marker before the numeric Codigo and passes that text through
' CR_Traduz of oSQL. Only the resulting CR_SQLGerado is executed; a failed translation raises
' error 1019. Inclui and Edita use BuscaChave to require that the code be absent or present, and
' they send the three text columns as command parameters through ExecutaComando.
Imports ADODB
Imports CRSql80
Imports VBLibrary
Friend Class o77CadFabricante
    Implements IDisposable
    '================================================================================
    ' Constantes
    Private Const ctObj As String = "o77CadFabricante:"
    Private Const ctErr As String = "MITADEX"
    '================================================================================
    ' Variaveis Locais
    Private mCodErro As Integer
    Private mDescErro As String
    Private mTipoErro As Short
    Private mCnx As ADODB.Connection
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Replaced by a new Collection on each Carrega call, so it holds only the rows of the last
    ''' load.
    ''' </summary>
    Private mFabricantes As Collection
    Private mOrdemSet As Short
    ''' <summary>
    ''' New sets this to -1, and every data method raises error 1020 while it stays -1; any other
    ''' value passes the check.
    ''' </summary>
    Private mTipoBanco As Short
    '================================================================================
    ' Classe Fabricante Colecao de Objetos Fabricante
    '================================================================================
    ' Metodos Publicos
    Public Property BDConexao() As ADODB.Connection
        Get
            '---------------------------------------------
            BDConexao = mCnx
            '---------------------------------------------
        End Get
        Set(ByVal pValor As ADODB.Connection)
            '---------------------------------------------
            mCnx = New ADODB.Connection
            ' The property ends up holding the caller's own connection object. Setting it to
            ' Nothing makes every data method raise error 1002.
            mCnx = pValor
            '---------------------------------------------
        End Set
    End Property
    ''' <summary>
    ''' Assigning any value other than -1 here is what enables the data methods.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal pValor As Short)
            '---------------------------------------------
            mTipoBanco = pValor
            '---------------------------------------------
        End Set
    End Property
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal pValor As Short)
            '---------------------------------------------
            mOrdemSet = pValor
            '---------------------------------------------
        End Set
    End Property

    Public ReadOnly Property Fabricantes() As Collection
        Get
            '-----------------------------------------------------------
            Fabricantes = mFabricantes
            '-----------------------------------------------------------
        End Get
    End Property
    ''' <summary>
    ''' VB Collection indexes are 1-based, so valid indexes run from 1 to Contador; other values
    ''' raise from the Collection.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77Fabricante
        Get
            '-----------------------------------------------------------
            Item = mFabricantes.Item(pIndice)
            '-----------------------------------------------------------
        End Get
    End Property
    Public ReadOnly Property Contador() As Short
        Get
            '-----------------------------------------------------------
            Contador = mFabricantes.Count()
            '-----------------------------------------------------------
        End Get
    End Property
    ''' <summary>
    ''' A pCodigo above zero loads the single matching row, e.g. 5 gives "SELECT * FROM
    ''' CPA_FABRICANTE WHERE Codigo = %5". Zero or a negative code loads all rows ordered by Codigo.
    ''' </summary>
    Public Sub Carrega(ByVal pCodigo As Short)
        '--------------------------------------------------------------------------------
        Dim mObj As o77Fabricante
        Dim mSql As String = ""
        Dim xSQL As CRSql
        '--------------------------------------------------------------------------------
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Carrega", , ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Carrega", , ctErr)
        End If
        '--------------------------------------------------------------------------------
        mDset = Nothing
        mDset = New ADODB.Recordset
        ' Earlier contents are dropped before the query runs. A reference taken from Fabricantes
        ' before this call still points to the old collection.
        If Not mFabricantes Is Nothing Then mFabricantes = Nothing
        mFabricantes = New Collection
        '--------------------------------------------------------------------------------
        Err.Clear()
        mSql = "SELECT * FROM CPA_FABRICANTE"
        If pCodigo > 0 Then
            mSql = mSql & " WHERE Codigo = %" & pCodigo
        Else
            mSql = mSql & " Order By Codigo "
        End If
        '-----------------------------------------------------------
        xSQL = oSQL
        ' CR_Traduz returns False when the text cannot be translated. The error then carries
        ' CR_MsgErro and the generated text, and the recordset is not opened.
        If xSQL.CR_Traduz(mSql, False) Then
            mDset = mCnx.Execute(xSQL.CR_SQLGerado, , 0)
        Else
            Err.Raise(1019, ctObj & "Carrega", xSQL.CR_MsgErro & vbCrLf & xSQL.CR_SQLGerado, ctErr)
        End If
        xSQL = Nothing
        '-----------------------------------------------------------
        While Not mDset.EOF
            mObj = New o77Fabricante
            ' Concatenating "0" turns a null field into "0", which converts to 0. A value such as
            ' 12 becomes "012", which converts back to 12.
            mObj.Codigo = 0 & mDset.Fields("Codigo").Value
            ' Prefixing "" turns a null column into an empty string instead of failing the
            ' assignment.
            mObj.RazaoSocial = "" & mDset.Fields("RazaoSocial").Value
            mObj.CNPJ = "" & mDset.Fields("CNPJ").Value
            mObj.CodigoMTE = "" & mDset.Fields("CodigoMTE").Value
            mFabricantes.Add(mObj)
            mDset.MoveNext()
            VB6Methods.DoEvents6()
        End While
        '--------------------------------------------------------------------------------
        mDset.Close()
        mDset = Nothing
    End Sub
    ''' <summary>
    ''' Raises error 15 when the Codigo already exists. Codigo goes into the SQL text, and the three
    ''' text fields are bound as parameters.
    ''' </summary>
    Public Sub Inclui(ByVal pObjeto As o77Fabricante)
        '-----------------------------------------------------------
        Dim xSQL As String = ""
        Dim xCRSql As CRSql
        '-----------------------------------------------------------
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Inclui", , ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Inclui", , ctErr)
        End If
        '-----------------------------------------------------------
        If BuscaChave(pObjeto.Codigo) Then
            mCodErro = 15
            Err.Raise(mCodErro, ctObj & "Inclui", , ctErr)
        End If
        '-----------------------------------------------------------
        xSQL = "INSERT INTO CPA_FABRICANTE("
        xSQL &= "Codigo,"
        xSQL &= "RazaoSocial,"
        xSQL &= "CNPJ,"
        xSQL &= "CodigoMTE)"
        xSQL &= " VALUES ("
        With pObjeto
            ' Only Codigo is written into the text. The three ? markers are filled in order by
            ' ExecutaComando, so the argument order RazaoSocial, CNPJ, CodigoMTE must match the
            ' column list above.
            xSQL &= "%" & .Codigo & ","
            xSQL &= "?,"
            xSQL &= "?,"
            xSQL &= "?)"
        End With
        '-----------------------------------------------------------
        xCRSql = oSQL
        If xCRSql.CR_Traduz(xSQL, False) Then
            ExecutaComando(xCRSql.CR_SQLGerado, "" & pObjeto.RazaoSocial, "" & pObjeto.CNPJ, "" & pObjeto.CodigoMTE)
        Else
            Err.Raise(1019, ctObj & "Inclui", xCRSql.CR_MsgErro & vbCrLf & xCRSql.CR_SQLGerado, ctErr)
        End If
        xCRSql = Nothing
        '-----------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Raises error 45 when no row has the Codigo. Codigo is used only in the WHERE clause, so it
    ''' cannot be changed here.
    ''' </summary>
    Public Sub Edita(ByVal pObjeto As o77Fabricante)
        '-----------------------------------------------------------
        Dim xSQL As String = ""
        Dim xCRSql As CRSql
        '-----------------------------------------------------------
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Edita", , ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Edita", , ctErr)
        End If
        '-----------------------------------------------------------
        If Not BuscaChave(pObjeto.Codigo) Then
            mCodErro = 45
            Err.Raise(mCodErro, ctObj & "Edita", , ctErr)
        End If
        '-----------------------------------------------------------
        With pObjeto
            ' The SET list order must match the argument order passed to ExecutaComando below.
            xSQL = "UPDATE CPA_FABRICANTE SET "
            xSQL &= "RazaoSocial =?,"
            xSQL &= "CNPJ =?,"
            xSQL &= "CodigoMTE =?"
            xSQL &= " WHERE Codigo = %" & .Codigo
        End With
        '-----------------------------------------------------------
        xCRSql = oSQL
        If xCRSql.CR_Traduz(xSQL, False) Then
            ExecutaComando(xCRSql.CR_SQLGerado, "" & pObjeto.RazaoSocial, "" & pObjeto.CNPJ, "" & pObjeto.CodigoMTE)
        Else
            Err.Raise(1019, ctObj & "Edita", xCRSql.CR_MsgErro & vbCrLf & xCRSql.CR_SQLGerado, ctErr)
        End If
        xCRSql = Nothing
        '-----------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Appends one adVarWChar input parameter per value, in argument order, so the values bind
    ''' positionally to the ? markers.
    ''' </summary>
    Private Sub ExecutaComando(ByVal pSql As String, ByVal ParamArray pValores() As String)
        Dim xCmd As New ADODB.Command
        xCmd.ActiveConnection = mCnx
        xCmd.CommandText = pSql
        xCmd.CommandType = CommandTypeEnum.adCmdText
        For Each xValor As String In pValores
            ' Size is at least 1 because an empty string has length 0; "" gets size 1 and "ACME"
            ' gets size 4.
            xCmd.Parameters.Append(xCmd.CreateParameter("", DataTypeEnum.adVarWChar, ParameterDirectionEnum.adParamInput, Math.Max(1, Len(xValor)), xValor))
        Next
        xCmd.Execute()
        xCmd = Nothing
    End Sub
    ''' <summary>
    ''' Returns True when at least one row has the code; both Inclui and Edita rely on it.
    ''' </summary>
    Private Function BuscaChave(ByVal pCodigo As Short) As Boolean
        Dim mObj As ADODB.Recordset
        Dim mSql As String = ""
        Dim xSQL As CRSql
        '-----------------------------------------------------------
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaChave", , ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaChave", , ctErr)
        End If
        '-----------------------------------------------------------
        mSql = "SELECT * FROM CPA_FABRICANTE"
        mSql &= " WHERE Codigo = %" & pCodigo
        '-----------------------------------------------------------
        xSQL = oSQL
        If xSQL.CR_Traduz(mSql, False) Then
            mObj = mCnx.Execute(xSQL.CR_SQLGerado, , 0)
        Else
            Err.Raise(1019, ctObj & "BuscaChave", xSQL.CR_MsgErro & vbCrLf & xSQL.CR_SQLGerado, ctErr)
        End If
        xSQL = Nothing
        '-----------------------------------------------------------
        If mObj.EOF Then
            BuscaChave = False
        Else
            BuscaChave = True
        End If
        mObj.Close()
        mObj = Nothing
        '-----------------------------------------------------------
    End Function
    ''' <summary>
    ''' There is no existence check, so deleting a code that is not in the table runs the DELETE
    ''' against no rows without raising.
    ''' </summary>
    Public Sub Exclui(ByVal pObjeto As o77Fabricante)
        '-----------------------------------------------------------
        Dim xSQL As String = ""
        Dim xCRSql As CRSql
        '-----------------------------------------------------------
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Exclui", , ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Exclui", , ctErr)
        End If
        '-----------------------------------------------------------
        With pObjeto
            xSQL = "DELETE FROM CPA_FABRICANTE"
            xSQL &= " WHERE Codigo = %" & .Codigo
        End With
        '-----------------------------------------------------------
        xCRSql = oSQL
        If xCRSql.CR_Traduz(xSQL, False) Then
            mCnx.Execute(xCRSql.CR_SQLGerado)
        Else
            Err.Raise(1019, ctObj & "Exclui", xCRSql.CR_MsgErro & vbCrLf & xCRSql.CR_SQLGerado, ctErr)
        End If
        xCRSql = Nothing
        '-----------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Returns MAX(Codigo)+1. For example, a maximum of 41 gives 42, and an empty table gives 1
    ''' because MAX is null. The result stays -1 only if the query yields no row.
    ''' </summary>
    Public Function Proximo() As Short
        Dim mObj As ADODB.Recordset
        Dim mSql As String = ""
        Dim xSQL As CRSql
        '-----------------------------------------------------------
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Proximo", , ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Proximo", , ctErr)
        End If
        '-----------------------------------------------------------
        Proximo = -1
        mSql = "SELECT MAX(Codigo) as M FROM CPA_FABRICANTE"
        '-----------------------------------------------------------
        xSQL = oSQL
        If xSQL.CR_Traduz(mSql, False) Then
            mObj = mCnx.Execute(xSQL.CR_SQLGerado, , 0)
        Else
            Err.Raise(1019, ctObj & "Proximo", xSQL.CR_MsgErro & vbCrLf & xSQL.CR_SQLGerado, ctErr)
        End If
        xSQL = Nothing
        '-----------------------------------------------------------
        If Not mObj.EOF Then
            ' ADO field names are not case-sensitive, so "m" reads the column aliased as M.
            If IsDBNull(mObj.Fields("m").Value) Then
                Proximo = 1
            Else
                ' A stored maximum of 32767 makes the sum exceed the Short range, so the
                ' assignment raises an overflow.
                Proximo = mObj.Fields("m").Value + 1
            End If
        End If
        mObj.Close()
        mObj = Nothing
        '-----------------------------------------------------------
    End Function
    Private Sub Class_Initialize_VB6()

    End Sub
    ''' <summary>
    ''' Errors are ignored while references are dropped. The caller's connection is only released,
    ''' not closed.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        mDset = Nothing
        mCnx = Nothing
    End Sub
    ''' <summary>
    ''' Sets mTipoBanco to -1 so that BDClasse must be assigned before any data method runs.
    ''' </summary>
    Sub New()
        Me.mDescErro = ""
        Me.mCnx = Nothing
        Me.mDset = Nothing
        mTipoBanco = -1
        Class_Initialize_VB6()
    End Sub

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose(True) runs Class_Terminate_VB6 whatever the disposing flag is. SuppressFinalize
        ' then skips finalization for this instance.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
