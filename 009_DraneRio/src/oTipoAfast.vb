' Maps rows of TIPO_AFASTAMENTO to properties and back. MontaSet opens either the single row whose
' tafTipoAfastamento equals TipoAfastamento or, when TotalSet is on, all rows in key order, and
' sMoveDados copies the current row into the private fields. LeProximo then advances and copies
' again, so a caller loops until Retorno is 1. Salva inserts or updates from the current property
' values, and Exclui deletes by key. Each operation reports through Retorno instead of raising: 0
' success, 1 no row or end of set, 2 error, plus Salva's own 15 and 45.
Option Strict Off
Option Explicit On


Friend Class oTipoAfast
    Implements System.IDisposable
    ''' <summary>
    ''' Set through BD; MontaSet requires it to be non-Nothing, although the queries in this class
    ''' run on CR77LibLogin.HSIS.BDConexao.
    ''' </summary>
    Private mvarCn As ADODB.Connection 'local copy
    ''' <summary>
    ''' Recordset kept open between MontaSet and LeProximo calls; it is closed before each new
    ''' MontaSet and when the object is disposed.
    ''' </summary>
    Private mvarDset As ADODB.Recordset 'local copy
    Private mvarRetorno As Short 'local copy
    ''' <summary>
    ''' When True, MontaSet returns the whole table instead of one row; assigning BD turns it on, so
    ''' a single-row lookup must set TotalSet to False after assigning BD.
    ''' </summary>
    Private mvarTotalSet As Boolean 'local copy
    Private mvarTipoBanco As Short 'local copy

    ''' <summary>
    ''' Key of the row; used as the WHERE value by MontaSet in single-row mode, by Salva and by
    ''' Exclui.
    ''' </summary>
    Private mtafTipoAfastamento As String = ""
    Private mtafDenominacao As String = ""
    Private mtafReserva As String = ""
    Private mtafAfetaFerias As Short
    Private mtafAfetaRais As Short
    Private mtafCodFGTS As String = ""
    Private mtafCodRAIS As String = ""
    Private mtafCodCAGED As String = ""
    Private mtafRetCodFGTS As String = ""
    Private mtafRetCodRAIS As String = ""
    Private mtafRetCodCAGED As String = ""
    Private mtafESIntegraESocial As Short
    Private mtafESCodESocial As String = ""
    Private mtafESContemplaCAT As Short
    Public Property AfetaRais() As Short
        Get
            AfetaRais = mtafAfetaRais
        End Get
        Set(ByVal value As Short)
            mtafAfetaRais = value
        End Set
    End Property
    Public Property TipoAfastamento() As String
        Get
            TipoAfastamento = mtafTipoAfastamento
        End Get
        Set(ByVal value As String)
            mtafTipoAfastamento = value
        End Set
    End Property
    Public Property Denominacao() As String
        Get
            Denominacao = mtafDenominacao
        End Get
        Set(ByVal value As String)
            mtafDenominacao = value
        End Set
    End Property
    Public Property CodFGTS() As String
        Get
            CodFGTS = mtafCodFGTS
        End Get
        Set(ByVal value As String)
            mtafCodFGTS = value
        End Set
    End Property
    Public Property RetCodFGTS() As String
        Get
            RetCodFGTS = mtafRetCodFGTS
        End Get
        Set(ByVal value As String)
            mtafRetCodFGTS = value
        End Set
    End Property
    Public Property CodRAIS() As String
        Get
            CodRAIS = mtafCodRAIS
        End Get
        Set(ByVal value As String)
            mtafCodRAIS = value
        End Set
    End Property
    Public Property RetCodRAIS() As String
        Get
            RetCodRAIS = mtafRetCodRAIS
        End Get
        Set(ByVal value As String)
            mtafRetCodRAIS = value
        End Set
    End Property
    Public Property CodCAGED() As String
        Get
            CodCAGED = mtafCodCAGED
        End Get
        Set(ByVal value As String)
            mtafCodCAGED = value
        End Set
    End Property
    Public Property ESCodESocial() As String
        Get
            ESCodESocial = mtafESCodESocial
        End Get
        Set(ByVal Value As String)
            mtafESCodESocial = Value
        End Set
    End Property
    Public Property RetCodCAGED() As String
        Get
            RetCodCAGED = mtafRetCodCAGED
        End Get
        Set(ByVal value As String)
            mtafRetCodCAGED = value
        End Set
    End Property
    Public Property Reserva() As String
        Get
            Reserva = mtafReserva
        End Get
        Set(ByVal value As String)
            mtafReserva = value
        End Set
    End Property
    Public Property AfetaFerias() As Short
        Get
            AfetaFerias = mtafAfetaFerias
        End Get
        Set(ByVal value As Short)
            mtafAfetaFerias = value
        End Set
    End Property
    Public Property ESIntegraESocial() As Short
        Get
            ESIntegraESocial = mtafESIntegraESocial
        End Get
        Set(ByVal value As Short)
            mtafESIntegraESocial = value
        End Set
    End Property
    Public Property ESContemplaCAT() As Short
        Get
            ESContemplaCAT = mtafESContemplaCAT
        End Get
        Set(ByVal value As Short)
            mtafESContemplaCAT = value
        End Set
    End Property
    Public Property BD() As ADODB.Connection '(objeto de conexão "ADODB.Connection")
        Get
            BD = mvarCn
        End Get
        Set(ByVal value As ADODB.Connection)
            mvarCn = value
            ' Assigning a connection switches MontaSet to whole-table mode until TotalSet is set
            ' to False.
            mvarTotalSet = True
        End Set
    End Property
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal value As Boolean)
            mvarTotalSet = value
        End Set
    End Property
    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal value As Short)
            mvarTipoBanco = value
        End Set
    End Property
    Public Sub MontaSet()
        Dim pCriterio As String

        'Inicializa variáveis
        pCriterio = ""

        ' Checked before the error handler is armed, so this case shows its own message box and
        ' returns 2 without going through CR_TrataErros.
        If mvarCn Is Nothing Then
            VBLibrary.VB6Methods.MsgBox6("oTipoAfast:Banco de Dados não informado!", MsgBoxStyle.Critical,
                   "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo Trata_Erro

        ' Closing the previous recordset first lets MontaSet be called again to reload or switch
        ' modes without leaving the old set open.
        If Not mvarDset Is Nothing Then mvarDset.Close()
        mvarDset = Nothing

        pCriterio = "SELECT * FROM TIPO_AFASTAMENTO"

        ' Single-row mode filters on the current TipoAfastamento with quotes doubled; whole-table
        ' mode orders by the key so LeProximo walks the rows in key order.
        If Not mvarTotalSet Then
            pCriterio = pCriterio & " WHERE tafTipoAfastamento = '" & Replace(mtafTipoAfastamento, "'", "''") & "'"
        Else
            pCriterio = pCriterio & " ORDER BY tafTipoAfastamento"
        End If

        mvarDset = CR77LibLogin.HSIS.BDConexao.Execute(pCriterio)
        ' An empty result returns 1 and leaves the properties holding whatever they had before.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' Loads the first row and sets Retorno to 0, or to 2 if copying fails.
        Call sMoveDados()

        Exit Sub

Trata_Erro:

        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description,
                                         0, "Método: MontaSet")
        mvarRetorno = 2
        Exit Sub
    End Sub
    ''' <summary>
    ''' pModo 1 inserts and any other value is treated as modification. The key is looked up first
    ''' so the requested mode can be checked against whether the row exists: modifying a missing row
    ''' returns 45, including an existing one returns 15, and in both cases nothing is written.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        'modo 0 é modificação e modo 1 é inclusão
        Dim pCriterio As String
        Dim RegExiste As ADODB.Recordset
        Dim pAcao As Short

        'Inicializa variáveis
        pCriterio = ""

        On Error GoTo Trata_Erro

        pCriterio = "SELECT * FROM TIPO_AFASTAMENTO"

        pCriterio = pCriterio & " WHERE "
        pCriterio = pCriterio & " tafTipoAfastamento ='" & Replace(mtafTipoAfastamento, "'", "''") & "'"

        RegExiste = CR77LibLogin.HSIS.BDConexao.Execute(pCriterio)

        If RegExiste.EOF Then
            If pModo = 1 Then
                'inclusão
                pAcao = 1
            Else
                mvarRetorno = 45
                GoTo Sai_Sub
            End If
        Else
            If pModo = 1 Then
                mvarRetorno = 15
                GoTo Sai_Sub
            Else
                pAcao = 0
            End If
        End If

        If pAcao = 1 Then
            pCriterio = "INSERT INTO TIPO_AFASTAMENTO("
            pCriterio = pCriterio & " tafTipoAfastamento,"
            pCriterio = pCriterio & " tafDenominacao,"
            pCriterio = pCriterio & "tafReserva,"
            pCriterio = pCriterio & "tafAfetaFerias,"
            pCriterio = pCriterio & "tafAfetaRais,"
            pCriterio = pCriterio & "tafCodFGTS,"
            pCriterio = pCriterio & "tafCodRAIS,"
            pCriterio = pCriterio & "tafCodCAGED,"
            pCriterio = pCriterio & "tafRetCodFGTS,"
            pCriterio = pCriterio & "tafRetCodRAIS,"
            pCriterio = pCriterio & "tafRetCodCAGED, tafESIntegraESocial,tafESCodESocial, tafESContemplaCAT)"
            pCriterio = pCriterio & " VALUES ("
            pCriterio = pCriterio & "'" & Replace(Me.TipoAfastamento, "'", "''") & "',"
            ' Denominacao and Reserva go through CR_fCheckTexto, while the code fields only have
            ' quotes doubled; the Short fields are concatenated as bare numbers, e.g. AfetaFerias
            ' 1 adds "1," to the statement.
            pCriterio = pCriterio & "'" & CR77Lib.oLib.CR_fCheckTexto(Me.Denominacao) & "',"
            pCriterio = pCriterio & "'" & CR77Lib.oLib.CR_fCheckTexto(Me.Reserva) & "',"
            pCriterio = pCriterio & Me.AfetaFerias & ","
            pCriterio = pCriterio & Me.AfetaRais & ","
            pCriterio = pCriterio & "'" & Replace(Me.CodFGTS, "'", "''") & "',"
            pCriterio = pCriterio & "'" & Replace(Me.CodRAIS, "'", "''") & "',"
            pCriterio = pCriterio & "'" & Replace(Me.CodCAGED, "'", "''") & "',"
            pCriterio = pCriterio & "'" & Replace(Me.RetCodFGTS, "'", "''") & "',"
            pCriterio = pCriterio & "'" & Replace(Me.RetCodRAIS, "'", "''") & "',"
            pCriterio = pCriterio & "'" & Replace(Me.RetCodCAGED, "'", "''") & "',"
            pCriterio = pCriterio & Me.ESIntegraESocial & ","
            pCriterio = pCriterio & "'" & Replace(Me.ESCodESocial, "'", "''") & "',"
            pCriterio = pCriterio & Me.ESContemplaCAT & ")"
        Else
            ' The key column is not in the SET list and the WHERE uses mtafTipoAfastamento, so an
            ' update can change every column except the key.
            pCriterio = "UPDATE TIPO_AFASTAMENTO SET "
            pCriterio = pCriterio & "tafDenominacao ='" & CR77Lib.oLib.CR_fCheckTexto(Me.Denominacao) & "',"
            pCriterio = pCriterio & "tafReserva ='" & CR77Lib.oLib.CR_fCheckTexto(Me.Reserva) & "',"
            pCriterio = pCriterio & "tafAfetaFerias =" & Me.AfetaFerias & ","
            pCriterio = pCriterio & "tafAfetaRais =" & Me.AfetaRais & ","
            pCriterio = pCriterio & "tafCodFGTS ='" & Replace(Me.CodFGTS, "'", "''") & "',"
            pCriterio = pCriterio & "tafCodRAIS ='" & Replace(Me.CodRAIS, "'", "''") & "',"
            pCriterio = pCriterio & "tafCodCAGED ='" & Replace(Me.CodCAGED, "'", "''") & "',"
            pCriterio = pCriterio & "tafRetCodFGTS ='" & Replace(Me.RetCodFGTS, "'", "''") & "',"
            pCriterio = pCriterio & "tafRetCodRAIS ='" & Replace(Me.RetCodRAIS, "'", "''") & "',"
            pCriterio = pCriterio & "tafRetCodCAGED ='" & Replace(Me.RetCodCAGED, "'", "''") & "',"
            pCriterio = pCriterio & "tafESIntegraESocial =" & Me.ESIntegraESocial & ","
            pCriterio = pCriterio & "tafESCodESocial ='" & Replace(Me.ESCodESocial, "'", "''") & "',"
            pCriterio = pCriterio & "tafESContemplaCAT =" & Me.ESContemplaCAT

            pCriterio = pCriterio & " WHERE "
            pCriterio = pCriterio & " tafTipoAfastamento ='" & Replace(mtafTipoAfastamento, "'", "''") & "'"
        End If

        ' Runs the INSERT or UPDATE; Retorno becomes 0 only if this call does not raise.
        CR77LibLogin.HSIS.BDConexao.Execute(pCriterio)

        mvarRetorno = 0

' Shared exit for success, the 15 and 45 early returns and errors; it closes the recordset from
' the existence check.
Sai_Sub:

        If Not RegExiste Is Nothing Then RegExiste.Close()
        RegExiste = Nothing
        Exit Sub

Trata_Erro:

        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description,
                                         0, "Método: Salva")
        mvarRetorno = 2
        ' Resume clears the error state and continues at the shared exit, so the existence-check
        ' recordset is still closed.
        Resume Sai_Sub

    End Sub
    ''' <summary>
    ''' Copies the current row of mvarDset into the private fields; null text columns become "" and
    ''' null tafESIntegraESocial or tafESContemplaCAT become 0. MontaSet and LeProximo rely on it to
    ''' set Retorno: 1 with no recordset or at EOF, 0 after a full copy, 2 if any read or conversion
    ''' fails, in which case fields copied before the failure keep their new values.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo Trata_Erro

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' grupo
        If IsDBNull(mvarDset.Fields("tafTipoAfastamento").Value) Then
            mtafTipoAfastamento = ""
        Else
            mtafTipoAfastamento = mvarDset.Fields("tafTipoAfastamento").Value
        End If
        If IsDBNull(mvarDset.Fields("tafDenominacao").Value) Then
            mtafDenominacao = ""
        Else
            mtafDenominacao = mvarDset.Fields("tafDenominacao").Value
        End If
        If IsDBNull(mvarDset.Fields("tafReserva").Value) Then
            mtafReserva = ""
        Else
            mtafReserva = mvarDset.Fields("tafReserva").Value
        End If

        ' The "0" prefix turns a null into "0" and hence 0; a stored 1 becomes "01" and converts
        ' to 1.
        mtafAfetaFerias = 0 & mvarDset.Fields("tafAfetaFerias").Value
        mtafAfetaRais = 0 & mvarDset.Fields("tafAfetaRais").Value
        If IsDBNull(mvarDset.Fields("tafCodFGTS").Value) Then
            mtafCodFGTS = ""
        Else
            mtafCodFGTS = mvarDset.Fields("tafCodFGTS").Value
        End If
        If IsDBNull(mvarDset.Fields("tafCodRAIS").Value) Then
            mtafCodRAIS = ""
        Else
            mtafCodRAIS = mvarDset.Fields("tafCodRAIS").Value
        End If
        If IsDBNull(mvarDset.Fields("tafCodCAGED").Value) Then
            mtafCodCAGED = ""
        Else
            mtafCodCAGED = mvarDset.Fields("tafCodCAGED").Value
        End If
        If IsDBNull(mvarDset.Fields("tafRetCodFGTS").Value) Then
            mtafRetCodFGTS = ""
        Else
            mtafRetCodFGTS = mvarDset.Fields("tafRetCodFGTS").Value
        End If
        If IsDBNull(mvarDset.Fields("tafRetCodRAIS").Value) Then
            mtafRetCodRAIS = ""
        Else
            mtafRetCodRAIS = mvarDset.Fields("tafRetCodRAIS").Value
        End If
        If IsDBNull(mvarDset.Fields("tafRetCodCAGED").Value) Then
            mtafRetCodCAGED = ""
        Else
            mtafRetCodCAGED = mvarDset.Fields("tafRetCodCAGED").Value
        End If

        If IsDBNull(mvarDset.Fields("tafESIntegraESocial").Value) Then
            mtafESIntegraESocial = 0
        Else
            mtafESIntegraESocial = mvarDset.Fields("tafESIntegraESocial").Value
        End If

        If IsDBNull(mvarDset.Fields("tafESCodESocial").Value) Then
            mtafESCodESocial = ""
        Else
            mtafESCodESocial = mvarDset.Fields("tafESCodESocial").Value
        End If

        If IsDBNull(mvarDset.Fields("tafESContemplaCAT").Value) Then
            mtafESContemplaCAT = 0
        Else
            mtafESContemplaCAT = mvarDset.Fields("tafESContemplaCAT").Value
        End If

        mvarRetorno = 0
        Exit Sub

Trata_Erro:

        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description,
                                         0, "Método: MoveDados")
        mvarRetorno = 2
    End Sub
    ''' <summary>
    ''' Deletes by the current TipoAfastamento without checking that the row exists, so Retorno is 0
    ''' even when no row matched; the loaded properties are left unchanged.
    ''' </summary>
    Public Sub Exclui()
        Dim pCriterio As String

        On Error GoTo Trata_Erro

        pCriterio = "DELETE FROM TIPO_AFASTAMENTO"

        pCriterio = pCriterio & " WHERE tafTipoAfastamento = '" & Replace(mtafTipoAfastamento, "'", "''") & "'"

        CR77LibLogin.HSIS.BDConexao.Execute(pCriterio)

        mvarRetorno = 0
        Exit Sub

Trata_Erro:

        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description,
                                         0, "Método: Exclui")
        mvarRetorno = 2
    End Sub
    ''' <summary>
    ''' Requires an open set from MontaSet. Advances one row and reloads the properties; at the end
    ''' of the set it returns 1, which is the caller's stop signal. Errors raised in this method are
    ''' suppressed rather than passed to CR_TrataErros, while sMoveDados keeps its own handler.
    ''' </summary>
    Public Sub LeProximo()
        On Error Resume Next

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        mvarDset.MoveNext()

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()
    End Sub
    Private Sub Class_Initialize_VB6()
        mvarCn = Nothing
        mvarDset = Nothing
    End Sub

    ''' <summary>
    ''' Shared by both Dispose paths; errors while closing the recordset are ignored.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        If Not mvarDset Is Nothing Then mvarDset.Close()
        mvarDset = Nothing

    End Sub
    ''' <summary>
    ''' Runs the initialization routine so both object references start as Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted; both calls only close the open recordset.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
