''' <summary>
''' Loads TIPO_PESSOA rows through a caller-supplied ADODB connection and exposes the current row as
''' properties. Assign BD first, because it also switches to whole-table mode. To fetch a single
''' code, set SetTotal to False after that. MontaSet builds and runs the query and loads the first
''' row through sMoveDados, and LeProximo advances the same recordset. Each call reports through
''' Retorno: 0 means a row was loaded, 1 means no row, 2 means an error.
''' </summary>
Friend Class oTipoPessoa
    Implements IDisposable

    ''' <summary>
    ''' MontaSet checks only for Nothing here, not for an open state, so an unopened connection
    ''' fails at Execute and gives Retorno 2.
    ''' </summary>
    Private mvarCn As New ADODB.Connection
    Private mvarDset As New ADODB.Recordset
    Private mvarRetorno As Short
    ''' <summary>
    ''' True queries the whole table ordered by code, and False filters on CodTipoPessoa. It starts
    ''' False, but the BD setter turns it True.
    ''' </summary>
    Private mvarSetTotal As Boolean

    Private mtppCodTipoPessoa As String = ""
    Private mtppDenominacao As String = ""
    Private mtppTipoFisJur As Short
    Private mtppPesFisCadastro As Short
    Private mtppCodAgrupMatr As String = ""
    Private mtppCodRetencao As String = ""
    Private mtppReserva As String = ""

    Public Property CodTipoPessoa() As String
        Get
            Return mtppCodTipoPessoa
        End Get
        Set(ByVal val As String)
            mtppCodTipoPessoa = val
        End Set
    End Property

    Public Property Denominacao() As String
        Get
            Return mtppDenominacao
        End Get
        Set(ByVal val As String)
            mtppDenominacao = val
        End Set
    End Property

    Public Property TipoFisJur() As Short
        Get
            Return mtppTipoFisJur
        End Get
        Set(ByVal val As Short)
            mtppTipoFisJur = val
        End Set
    End Property

    Public Property PesFisCadastro() As Short
        Get
            Return mtppPesFisCadastro
        End Get
        Set(ByVal val As Short)
            mtppPesFisCadastro = val
        End Set
    End Property

    Public Property CodAgrupMatr() As String
        Get
            Return mtppCodAgrupMatr
        End Get
        Set(ByVal val As String)
            mtppCodAgrupMatr = val
        End Set
    End Property

    Public Property CodRetencao() As String
        Get
            Return mtppCodRetencao
        End Get
        Set(ByVal val As String)
            mtppCodRetencao = val
        End Set
    End Property

    Public Property Reserva() As String
        Get
            Return mtppReserva
        End Get
        Set(ByVal val As String)
            mtppReserva = val
        End Set
    End Property

    Public WriteOnly Property BD() As ADODB.Connection
        Set(ByVal oCn As ADODB.Connection)
            mvarCn = oCn
            ' Because of this line, SetTotal False must be set after BD, or the filter is lost.
            mvarSetTotal = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Return mvarRetorno
        End Get
    End Property

    Public WriteOnly Property SetTotal() As Boolean
        Set(ByVal val As Boolean)
            mvarSetTotal = val
        End Set
    End Property

    Public Sub MontaSet()
        Dim sSQL As String = ""

        If mvarCn Is Nothing Then
            VBLibrary.VB6Methods.MsgBox6("oTipoPessoa:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo Erro
        ' Closing the previous recordset lets MontaSet be called repeatedly on one instance.
        If mvarDset IsNot Nothing AndAlso mvarDset.State = ADODB.ObjectStateEnum.adStateOpen Then
            mvarDset.Close()
        End If
        sSQL = "SELECT * FROM TIPO_PESSOA"
        If Not mvarSetTotal Then
            ' Quotes are doubled, so a code O'X becomes the literal 'O''X'.
            sSQL = sSQL & " WHERE tppCodTipoPessoa = '" & Replace(mtppCodTipoPessoa, "'", "''") & "'"
        Else
            sSQL = sSQL & " ORDER BY tppCodTipoPessoa"
        End If

        mvarDset = mvarCn.Execute(sSQL, , 0)
        ' An empty result sets Retorno 1 and leaves the properties holding their previous values.
        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            sMoveDados()
        End If
        Exit Sub

Erro:
        CRLibDicion.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
    End Sub

    Private Sub sMoveDados()

        On Error GoTo Erro
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' These five fields are assigned directly, so a Null in any of them raises an error and
        ' goes to the handler below.
        mtppCodTipoPessoa = mvarDset.Fields("tppCodTipoPessoa").Value
        mtppDenominacao = mvarDset.Fields("tppDenominacao").Value
        mtppTipoFisJur = mvarDset.Fields("tppTipoFisJur").Value
        mtppPesFisCadastro = mvarDset.Fields("tppPesFisCadastro").Value
        mtppCodAgrupMatr = mvarDset.Fields("tppCodAgrupMatr").Value

        ' Concatenating with "" turns a Null field into an empty string instead of raising an
        ' error.
        mtppCodRetencao = "" & mvarDset.Fields("tppCodRetencao").Value
        mtppReserva = "" & mvarDset.Fields("tppReserva").Value

        mvarRetorno = 0
        Exit Sub

Erro:
        ' If the handler returns 5, Resume Next skips only the failing field. Loading goes on and
        ' can still end with Retorno 0, with that property unchanged.
        Select Case CRLibDicion.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
            Case 5
                Resume Next
        End Select
        mvarRetorno = 2
    End Sub

    Public Sub LeProximo()

        ' Errors from MoveNext or the EOF check set Retorno to 2.
        On Error GoTo Erro
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' Each call moves one row forward and reloads every property, so callers loop while
        ' Retorno is 0.
        mvarDset.MoveNext()
        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            sMoveDados()
        End If
        Exit Sub

Erro:
        CRLibDicion.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: LeProximo")
        mvarRetorno = 2
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        ' Errors are ignored so that cleanup always reaches the line that drops the recordset.
        On Error Resume Next
        If mvarDset IsNot Nothing AndAlso mvarDset.State = ADODB.ObjectStateEnum.adStateOpen Then
            mvarDset.Close()
        End If
        mvarDset = Nothing
    End Sub

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Only the recordset is closed and dropped. The connection passed through BD stays open.
        Class_Terminate_VB6()
    End Sub
End Class
