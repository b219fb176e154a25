' Maps rows of the BANCO_GRUPO table, with columns bcgCodAgrup and bcgCodBancoAgencia, onto two
' properties and runs insert, delete, count and select over a shared ADODB connection. Callers set
' BDConexao and BDClasse, fill the key properties, then call Inclui, Exclui, ExcluiGruposAgencia,
' CalcNroRegs or MontaSet. Each method builds SQL text that CR77Lib.oSQL.CR_Traduz converts;
' CR_SQLGerado is what gets executed. MontaSet opens a cursor that LeProximo advances, and
' MoveDados copies the current row back into the properties. Outcomes are reported through
' Retorno, not exceptions, and errors are shown through CR77Lib.oErr.
Option Strict Off
Option Explicit On

Imports ADODB
Imports CRSql80
Imports CRLib80

''' <summary>
''' Instances are single-use cursors: one recordset at a time lives in mRst, and the key properties
''' double as query filters and as the current row's values.
''' </summary>
Friend Class oBancoGrupo
    Implements IDisposable

    Private Const ctObj As String = "oBancoGrupo"

    Private mCnx As ADODB.Connection
    Private mRst As ADODB.Recordset
    ''' <summary>
    ''' Status read through Retorno: 0 success, 1 no row or end of set, 2 failure, 15 only from
    ''' Inclui's special error case.
    ''' </summary>
    Private mRetorno As Short

    ''' <summary>
    ''' When True, Exclui, CalcNroRegs and MontaSet drop their WHERE clause and act on the whole
    ''' table.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short

    ''' <summary>
    ''' Stays -1 from construction until BDClasse is set; CalcNroRegs and MontaSet refuse to run
    ''' while it is -1.
    ''' </summary>
    Private mTipoBanco As Short

    Private mbcgCodAgrup As Integer
    Private mbcgCodBancoAgencia As String = ""

    Public Property bcgCodAgrup() As Integer
        Get
            bcgCodAgrup = mbcgCodAgrup
        End Get
        Set(ByVal value As Integer)
            mbcgCodAgrup = value
        End Set
    End Property

    Public Property bcgCodBancoAgencia() As String
        Get
            bcgCodBancoAgencia = mbcgCodBancoAgencia
        End Get
        Set(ByVal value As String)
            mbcgCodBancoAgencia = value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection switches to whole-table mode, so TotalSet = False must be set
            ' after BDConexao for the key filters to apply.
            mTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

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


    Public Function CalcNroRegs() As Integer

        On Error GoTo Erro_Function

        Dim mSQL As String
        Dim lRst As ADODB.Recordset

        mSQL = ""

        ' Unlike MontaSet, there is no check for a missing connection here; only the database-type
        ' guard runs.
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: CalcNroRegs", 1)
            Exit Function
        End If

        mSQL = "SELECT COUNT(*) AS TotReg"
        mSQL = mSQL & " FROM "
        mSQL = mSQL & "BANCO_GRUPO"

        ' As in Exclui and MontaSet, the branch condition is added only when
        ' bcgCodBancoAgencia is not blank.
        If Not mTotalSet Then
            mSQL = mSQL & " WHERE "
            ' The % and $[...] forms are left for CR_Traduz to turn into the final SQL text.
            mSQL = mSQL & "bcgCodAgrup = %" & mbcgCodAgrup
            If Trim(mbcgCodBancoAgencia) <> "" Then
                mSQL = mSQL & " AND "
                mSQL = mSQL & "bcgCodBancoAgencia =$[" & mbcgCodBancoAgencia & "]"
            End If
        End If
        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                ' The translated text, not mSQL, is executed; if translation fails, nothing runs
                ' and the error shows both the message and the generated text.
                lRst = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: CalcNroRegs", 0)
                GoTo Erro_Function_Exit
            End If
        End With

        ' String concatenation then implicit conversion: a count of 12 gives "012", which becomes
        ' 12; a Null gives "0", which becomes 0.
        CalcNroRegs = 0 & lRst.Fields("TotReg").Value

Erro_Function_Exit:

        lRst = Nothing

        Exit Function

Erro_Function:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: CalcNroRegs", 0)
        ' Returning 0 on failure means callers cannot tell an error from an empty table by the
        ' result alone.
        CalcNroRegs = 0

        Resume Erro_Function_Exit

    End Function

    Public Sub Exclui()

        On Error GoTo Erro_Sub

        Dim mSQL As String

        mSQL = ""

        mSQL = "DELETE FROM BANCO_GRUPO"

        ' With mTotalSet True this deletes every row in BANCO_GRUPO; with it False and the branch
        ' code blank, it deletes all rows for the group code.
        If Not mTotalSet Then
            mSQL = mSQL & " WHERE "
            mSQL = mSQL & "bcgCodAgrup = %" & mbcgCodAgrup
            If Trim(mbcgCodBancoAgencia) <> "" Then
                mSQL = mSQL & " AND "
                mSQL = mSQL & "bcgCodBancoAgencia = $[" & mbcgCodBancoAgencia & "]"
            End If
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                mRetorno = 2
                ' Leaving here skips the mRetorno = 0 below, so a translation failure reports 2.
                Exit Sub
            End If
        End With

        mRetorno = 0

Erro_Sub_Exit:

        Exit Sub

Erro_Sub:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2

        Resume Erro_Sub_Exit

    End Sub

    Public Sub ExcluiGruposAgencia()

        On Error GoTo Erro_Sub

        Dim mSQL As String

        mSQL = ""
        mSQL = "DELETE FROM BANCO_GRUPO"
        mSQL = mSQL & " WHERE "
        ' Filters only by branch code, ignoring mTotalSet and bcgCodAgrup, so every group row for
        ' that branch is removed.
        mSQL = mSQL & "bcgCodBancoAgencia = $[" & mbcgCodBancoAgencia & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Erro_Sub_Exit:

        Exit Sub

Erro_Sub:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2

        Resume Erro_Sub_Exit

    End Sub

    Public Sub Inclui()

        On Error GoTo Erro_Sub

        Dim mSQL As String

        mSQL = ""

        mSQL = "INSERT INTO BANCO_GRUPO "

        mSQL = mSQL & "("

        mSQL = mSQL & "bcgCodAgrup,"
        mSQL = mSQL & "bcgCodBancoAgencia"

        mSQL = mSQL & ")"
        mSQL = mSQL & " VALUES "
        mSQL = mSQL & "("

        ' Both columns always come from the current properties; mTotalSet plays no part in an
        ' insert.
        mSQL = mSQL & "%" & mbcgCodAgrup & ","

        mSQL = mSQL & "$[" & mbcgCodBancoAgencia & "]"

        mSQL = mSQL & ")"

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Inclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Erro_Sub_Exit:

        Exit Sub

Erro_Sub:

        ' This one error number is absorbed: Retorno becomes 15 and no message is shown, letting
        ' the caller decide how to react.
        If Err.Number = -2147217900 Then
            mRetorno = 15
            Resume Erro_Sub_Exit
        End If

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Inclui", 0)
        mRetorno = 2

        Resume Erro_Sub_Exit

    End Sub

    Public Sub LeProximo()

        ' Errors from MoveNext are ignored; execution falls through to the EOF test, and Retorno
        ' is then set by that test or by MoveDados.
        On Error Resume Next

        ' Calling before MontaSet, or after a MontaSet that never got its recordset, reports end
        ' of set rather than failing.
        If mRst Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mRst.MoveNext()

        If mRst.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call MoveDados()

    End Sub

    Public Sub MontaSet()

        On Error GoTo Erro_Sub

        Dim mSQL As String

        mSQL = ""

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any earlier cursor is dropped here, so a second MontaSet restarts the walk from a new
        ' query.
        mRst = Nothing
        mRst = New ADODB.Recordset
        mSQL = "SELECT *"
        mSQL = mSQL & " FROM "
        mSQL = mSQL & "BANCO_GRUPO"

        If Not mTotalSet Then
            mSQL = mSQL & " WHERE "
            mSQL = mSQL & "bcgCodAgrup = %" & mbcgCodAgrup
            If Trim(mbcgCodBancoAgencia) <> "" Then
                mSQL = mSQL & " AND "
                mSQL = mSQL & "bcgCodBancoAgencia = $[" & mbcgCodBancoAgencia & "]"
            End If
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mRst = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' On an empty result the properties keep the filter values the caller set, since MoveDados
        ' is not reached.
        If mRst.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call MoveDados()

Erro_Sub_Exit:

        Exit Sub

Erro_Sub:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2

        Resume Erro_Sub_Exit

    End Sub

    Private Sub MoveDados()

        On Error GoTo Erro_Sub

        If mRst Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mRst.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Same "0" & trick as CalcNroRegs: a Null group code loads as 0, and 7 becomes "07" and
        ' then 7.
        mbcgCodAgrup = 0 & mRst.Fields("bcgCodAgrup").Value

        ' Prefixing "" turns a Null branch code into an empty string instead of raising an error.
        mbcgCodBancoAgencia = "" & mRst.Fields("bcgCodBancoAgencia").Value

        ' Only a successful copy sets Retorno to 0, which is how MontaSet and LeProximo report a
        ' row found.
        mRetorno = 0

Erro_Sub_Exit:

        Exit Sub

Erro_Sub:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
        mRetorno = 2

        Resume Erro_Sub_Exit

    End Sub

    Private Sub Class_Initialize_VB6()

        mCnx = Nothing
        mRst = Nothing
        ' The -1 sentinel is what the database-type guards in CalcNroRegs and MontaSet test for.
        mTipoBanco = -1

    End Sub

    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        mRst = Nothing
        ' Only the object's references are released here; the connection is shared with the caller
        ' through BDConexao.
        mCnx = Nothing

    End Sub

    Public Sub New()
        MyBase.New()
        ' Runs the initialization that sets the -1 sentinel, so every instance starts
        ' unconfigured.
        Class_Initialize_VB6()
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is not consulted; both references are released on every call.
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
