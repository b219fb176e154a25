Option Strict Off
Option Explicit On

''' <summary>
''' What the data classes o76Filial, o76Dependente, oSauASO and their siblings share: the
''' connection (BD/BDConexao), the database kind (TipoBanco/BDClasse), the set read by MontaSet and
''' walked by LeProximo, and Retorno (0 = positioned on a row, 1 = no (more) rows, 2 = failure).
''' Values go to the database as "?" parameters.
''' </summary>
Friend MustInherit Class o76DadosSet

    Protected mCnx As ADODB.Connection
    Protected mDset As ADODB.Recordset
    Protected mRetorno As Short = 1
    Protected mTotalSet As Boolean
    Protected mTipoBanco As Short = -1

    Public Property BD() As ADODB.Connection
        Get
            BD = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = Value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = Value
        End Set
    End Property

    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    Public Property TotalSet() As Boolean
        Get
            TotalSet = mTotalSet
        End Get
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>Copies the current row of mDset into the properties.</summary>
    Protected MustOverride Sub sMoveDados()

    ''' <summary>The program's connection when none was given.</summary>
    Protected Function Cnx() As ADODB.Connection
        If mCnx Is Nothing Then mCnx = CR77LibLogin.HSIS.BDConexao
        Return mCnx
    End Function

    ''' <summary>Runs a SELECT with "?" parameters.</summary>
    Protected Function Consulta(ByVal pSQL As String, ByVal ParamArray pValores() As Object) As ADODB.Recordset
        Dim oCmd As New ADODB.Command
        oCmd.ActiveConnection = Cnx()
        oCmd.CommandText = pSQL
        Return oCmd.Execute(, pValores)
    End Function

    ''' <summary>Runs an INSERT/UPDATE/DELETE with "?" parameters.</summary>
    Protected Sub Executa(ByVal pSQL As String, ByVal ParamArray pValores() As Object)
        Dim oCmd As New ADODB.Command
        oCmd.ActiveConnection = Cnx()
        oCmd.CommandText = pSQL
        oCmd.Execute(, pValores)
    End Sub

    ''' <summary>Reads the set and stands on its first row (Retorno 0), or sets Retorno 1 / 2.</summary>
    Protected Sub AbreSet(ByVal pOrigem As String, ByVal pSQL As String, ByVal ParamArray pValores() As Object)
        Try
            mDset = Consulta(pSQL, pValores)
            If mDset.EOF Then
                mRetorno = 1
            Else
                mRetorno = 0
                sMoveDados()
            End If
        Catch ex As Exception
            mRetorno = 2
            Call oErr.CR_ExibeErros(Err.Number, ex.Message, 16, "Método: " & pOrigem, 0)
        End Try
    End Sub

    ''' <summary>Moves to the next row of the set read by MontaSet.</summary>
    Public Sub LeProximo()
        If mDset Is Nothing OrElse mRetorno <> 0 Then
            mRetorno = 1
            Exit Sub
        End If
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
        Else
            sMoveDados()
        End If
    End Sub

    ''' <summary>True when the current row has the column.</summary>
    Protected Function TemCampo(ByVal pCampo As String) As Boolean
        For Each oFld As ADODB.Field In mDset.Fields
            If String.Equals(oFld.Name, pCampo, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>Column value as text ("" for NULL or a column the table lacks).</summary>
    Protected Function Txt(ByVal pCampo As String) As String
        If Not TemCampo(pCampo) Then Return ""
        Dim v As Object = mDset.Fields(pCampo).Value
        If IsDBNull(v) OrElse v Is Nothing Then Return ""
        Return CStr(v)
    End Function

    ''' <summary>Column value as a number (0 for NULL, blank or a column the table lacks).</summary>
    Protected Function Num(ByVal pCampo As String) As Double
        If Not TemCampo(pCampo) Then Return 0
        Dim v As Object = mDset.Fields(pCampo).Value
        If IsDBNull(v) OrElse v Is Nothing Then Return 0
        Return Val(CStr(v).Replace(",", "."))
    End Function

    ''' <summary>Column date formatted dd/mm/yyyy, or "" when NULL.</summary>
    Protected Function Dat(ByVal pCampo As String) As String
        If Not TemCampo(pCampo) Then Return ""
        Dim v As Object = mDset.Fields(pCampo).Value
        If IsDBNull(v) OrElse v Is Nothing OrElse Not IsDate(v) Then Return ""
        Return Format(CDate(v), "dd/MM/yyyy")
    End Function

    ''' <summary>A date typed in the forms (text or Date) as a Date parameter, or DBNull when empty.</summary>
    Protected Shared Function ParData(ByVal pValor As Object) As Object
        If pValor Is Nothing OrElse IsDBNull(pValor) Then Return DBNull.Value
        If TypeOf pValor Is Date Then Return pValor
        If Trim(CStr(pValor)) = "" OrElse Not IsDate(pValor) Then Return DBNull.Value
        Return CDate(pValor)
    End Function

End Class
