' Reads and writes rows of CPA_INICIO_CICLO through an ADO connection the caller supplies. Each
' operation builds SQL text with $[...] markers for text and % markers for numbers, passes it to
' oSQL.CR_Traduz, and executes the SQL that call generates. Carrega fills a Collection of
' o77IniCiclo objects, which Item, InicCiclos and Contador then expose. Inclui and Edita first
' call BuscaChave to check whether the key exists. Every data method checks the connection and the
' database-type setting before it builds any SQL.
Imports ADODB
Imports VBLibrary.VB6Methods
''' <summary>
''' Loads, adds, edits and deletes cycle-start entries keyed by company, schedule and period
''' (CompetAnt). BDConexao and BDClasse must be set first, or errors 1002 and 1020 are raised.
''' </summary>
Class o77CadIniCiclo
    Implements IDisposable

    ''' <summary>
    ''' The method name is added to this prefix to form the Source of each raised error, for example
    ''' "o77CadIniCiclo:Carrega".
    ''' </summary>
    Private Const ctObj As String = "o77CadIniCiclo:"
    ''' <summary>
    ''' This is passed as the fourth argument of every Err.Raise here, which is the help-file
    ''' position.
    ''' </summary>
    Private Const ctErr As String = "MITADEX"

    ''' <summary>
    ''' Set to 15 or 45 just before Inclui or Edita raises that number, so it matches the error the
    ''' caller receives.
    ''' </summary>
    Private mCodErro As Integer
    Private mDescErro As String = ""
    Private mTipoErro As Short
    Private mCnx As Connection = Nothing
    Private mDset As Recordset = Nothing

    ''' <summary>
    ''' Rebuilt by each Carrega. It is Nothing until a load returns rows, and a later load that
    ''' finds no rows sets it back to Nothing.
    ''' </summary>
    Private mInicCiclos As Collection
    Private mOrdemSet As Short
    ''' <summary>
    ''' The value -1 means BDClasse has not been set, and every data method raises 1020 while it
    ''' stays -1.
    ''' </summary>
    Private mTipoBanco As Short = -1

    Public Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
            mCnx = New Connection
            ' Only the reference is kept. Setting Nothing here makes later calls raise 1002.
            mCnx = Value
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            ' Any value other than -1 passes the check in each method.
            mTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    Public ReadOnly Property InicCiclos() As Collection
        Get
            InicCiclos = mInicCiclos
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77IniCiclo
        Get
            ' A VB Collection is 1-based, so Item(1) is the row with the lowest CompetAnt. This
            ' fails when the last load left the collection Nothing.
            Item = mInicCiclos.Item(pIndice)
        End Get
    End Property

    Public ReadOnly Property Contador() As Short
        Get
            ' Handles the Nothing left by an empty load, so the count is 0 instead of an error.
            If mInicCiclos Is Nothing Then
                Contador = 0
            Else
                Contador = mInicCiclos.Count
            End If
        End Get
    End Property

    ''' <summary>
    ''' There is no error handler here, so failures reach the caller. With no rows mInicCiclos stays
    ''' Nothing.
    ''' </summary>
    Public Sub Carrega(ByVal pCodEmpHorar As String, ByVal pCodHorario As String, ByVal pCompet As Integer)

        Const [cObj] As String = "Carrega"
        Dim sSql As String = ""
        Dim lInicCiclo As o77IniCiclo

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & [cObj], , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & [cObj], , ctErr)
        End If

        mDset = Nothing
        mDset = New Recordset

        ' The old results are dropped before the query runs, so a failing query leaves no stale
        ' rows behind.
        If Not mInicCiclos Is Nothing Then
            mInicCiclos = Nothing
        End If

        Err.Clear()

        sSql = "SELECT * FROM CPA_INICIO_CICLO"
        sSql = sSql & " WHERE CodEmpHorario=$[" & pCodEmpHorar & "]"
        sSql = sSql & " AND CodHorario= $[" & pCodHorario & "]"
        ' A period of 0 loads every period for the schedule; rows always come back ordered by
        ' CompetAnt.
        If pCompet <> 0 Then
            sSql = sSql & " AND CompetAnt = %" & pCompet
        End If
        sSql = sSql & " ORDER BY CompetAnt"

        With oSQL

            If .CR_Traduz(sSql, False) = True Then
                ' Execute returns a new open recordset, which replaces the empty one created
                ' above.
                mDset = mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & [cObj], .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If

        End With

        If mDset.EOF = False Then

            mInicCiclos = New Collection

            Do While mDset.EOF = False

                lInicCiclo = New o77IniCiclo

                With lInicCiclo
                    ' Concatenating with "" turns a null field into an empty string instead of
                    ' raising an error.
                    .CodEmpHorario = "" & mDset.Fields("CodEmpHorario").Value
                    .CodHorario = "" & mDset.Fields("CodHorario").Value
                    ' Prefixing "0" turns a null field into "0" and so 0; a stored 3 becomes "03",
                    ' still 3.
                    .Compet = 0 & mDset.Fields("CompetAnt").Value
                    .Ciclo = 0 & mDset.Fields("Ciclo").Value
                End With

                mInicCiclos.Add(lInicCiclo)
                mDset.MoveNext()
                DoEvents6()
            Loop

        End If

        ' Closing and releasing the recordset here keeps mDset at Nothing between loads.
        mDset.Close()
        mDset = Nothing

    End Sub

    Public Sub Inclui(ByVal pObjeto As o77IniCiclo)
        Dim sSql As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Inclui", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Inclui", , ctErr)
        End If

        ' An entry with the same key is never overwritten; error 15 is raised instead.
        If BuscaChave(pObjeto.CodEmpHorario, pObjeto.CodHorario, pObjeto.Compet) Then
            mCodErro = 15
            Err.Raise(mCodErro, ctObj & "Inclui", , ctErr)
        End If

        ' The cached collection is not updated, so Carrega must run again before the new row
        ' appears in it.
        sSql = "INSERT INTO CPA_INICIO_CICLO("
        sSql = sSql & "CodEmpHorario,"
        sSql = sSql & "CodHorario,"
        sSql = sSql & "CompetAnt,"
        sSql = sSql & "Ciclo)"
        sSql = sSql & " VALUES ("
        With pObjeto

            sSql = sSql & "$[" & .CodEmpHorario & "],"
            sSql = sSql & "$[" & .CodHorario & "],"
            ' Numeric values use the % marker and text values the $[...] marker, both for
            ' oSQL.CR_Traduz; when translation fails, error 1019 carries its message and the
            ' generated SQL.
            sSql = sSql & "%" & .Compet & ","
            sSql = sSql & "%" & .Ciclo & ")"

            With oSQL

                If .CR_Traduz(sSql, False) = True Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Err.Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
                End If

            End With

        End With

    End Sub

    Public Sub Edita(ByVal pObjeto As o77IniCiclo)
        Dim sSql As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Edita", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Edita", , ctErr)
        End If

        ' Only Ciclo can change. The key fields pick the row, and a missing row raises error 45.
        If Not BuscaChave(pObjeto.CodEmpHorario, pObjeto.CodHorario, pObjeto.Compet) Then
            mCodErro = 45
            Err.Raise(mCodErro, ctObj & "Edita", , ctErr)
        End If

        With pObjeto

            sSql = "UPDATE CPA_INICIO_CICLO SET "
            ' Example: CodEmpHorario "A", CodHorario "B", Compet 5 and Ciclo 2 give "UPDATE
            ' CPA_INICIO_CICLO SET Ciclo = %2 WHERE CodEmpHorario =$[A] AND CodHorario =$[B] AND
            ' CompetAnt =%5" before translation.
            sSql = sSql & "Ciclo = %" & .Ciclo
            sSql = sSql & " WHERE CodEmpHorario =$[" & .CodEmpHorario & "]"
            sSql = sSql & " AND CodHorario =$[" & .CodHorario & "]"
            sSql = sSql & " AND CompetAnt =%" & .Compet

            With oSQL

                If .CR_Traduz(sSql, False) = True Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Err.Raise(1019, ctObj & "Edita", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
                End If

            End With

        End With

    End Sub

    ''' <summary>
    ''' True when at least one row has this company, schedule and period.
    ''' </summary>
    Private Function BuscaChave(ByVal pCodEmp As String, ByVal pCodHorario As String, ByVal pCompet As Integer) As Boolean
        Dim sSql As String = ""
        Dim lRE As Recordset

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaChave", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaChave", , ctErr)
        End If

        ' Unlike Carrega, this always filters on CompetAnt. A period of 0 therefore matches only
        ' rows stored with CompetAnt 0, not every period.
        sSql = "SELECT * FROM CPA_INICIO_CICLO"
        sSql = sSql & " WHERE CodEmpHorario =$[" & pCodEmp & "]"
        sSql = sSql & " AND CodHorario =$[" & pCodHorario & "]"
        sSql = sSql & " AND CompetAnt = %" & pCompet

        With oSQL

            If .CR_Traduz(sSql, False) = True Then
                lRE = mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If

        End With

        ' When CR_Traduz fails, Err.Raise leaves the function before this point, so lRE is
        ' assigned whenever this line runs.
        If lRE.EOF Then
            BuscaChave = False
        Else
            BuscaChave = True
        End If

        ' The recordset is closed before returning, so each key check releases its own cursor.
        lRE.Close()
        lRE = Nothing

    End Function

    Public Sub Exclui(ByVal pObjeto As o77IniCiclo)
        Dim sSql As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Exclui", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Exclui", , ctErr)
        End If

        ' Unlike Edita, there is no existence check, so a missing key raises no error 45.
        With pObjeto

            sSql = "DELETE FROM CPA_INICIO_CICLO "
            sSql = sSql & " WHERE CodEmpHorario =$[" & .CodEmpHorario & "]"
            sSql = sSql & " AND CodHorario =$[" & .CodHorario & "]"
            ' Removes only the entry for this period; other periods of the schedule remain.
            sSql = sSql & " AND CompetAnt = %" & .Compet

            With oSQL

                If .CR_Traduz(sSql, False) Then
                    mCnx.Execute(.CR_SQLGerado)
                Else
                    Err.Raise(1019, ctObj & "Exclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
                End If

            End With

        End With

    End Sub


#Region "Constructors and Initializers"
    Public Sub New()
        MyBase.New()
        ' Class_Initialize_VB6 is empty, so after construction BDConexao and BDClasse are still
        ' unset and the data methods raise 1002 or 1020.
        Class_Initialize_VB6()
    End Sub

#End Region

#Region "Destructors and Clean Up Code"

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose(Boolean) ignores its flag, so both paths run Class_Terminate_VB6.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6() 'put code to clean up here 
    End Sub

#End Region

#Region "Métodos Migrados do VB6"
    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Only drops references; the connection supplied through BDConexao is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        ' Each release step runs even if an earlier one fails.
        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub
#End Region


End Class
