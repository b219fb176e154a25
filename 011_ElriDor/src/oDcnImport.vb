' Reads and writes rows of the DCN_IMPORTACAO table, keyed by family number and table name,
' through an ADODB connection supplied via BD. BuscaChave must run before Salva: it records
' whether the key row exists, and Salva uses that to choose between an insert and an update.
' MontaSet opens a recordset and loads its first row into the fields through sMoveDados, and
' LeProximo loads each following row. Each operation reports its outcome in Retorno: 0 for
' success, 1 for no rows or end of set, and 2 for an error, while Salva also uses 15 and 45 when
' the mode and the key state disagree.
Option Explicit On

Imports System
Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods

Class oDcnImport
    Implements IDisposable
    ''' <summary>
    ''' Set by BuscaChave. Salva reads it to pick between INSERT and UPDATE, and no other method
    ''' changes it.
    ''' </summary>
    Private mvarChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after a BuscaChave that did not fail, and Salva refuses to run until then.
    ''' </summary>
    Private mvarBuscaChave As Boolean = False
    Private mvarCn As ADODB.Connection = Nothing
    Private mvarDset As ADODB.Recordset = Nothing
    Private mvarRetorno As Short
    ''' <summary>
    ''' When True, MontaSet and Exclui leave out the WHERE clause and act on every row. Assigning BD
    ''' also sets it to True, so a keyed query needs TotalSet set to False after BD.
    ''' </summary>
    Private mvarTotalSet As Boolean

    Private mvarOrdemSet As Short 'local copy

    ''' <summary>
    ''' -1 means not yet set. BuscaChave and MontaSet refuse to run while it stays -1.
    ''' </summary>
    Private mvarTipoBanco As Short = -1

    Private mvarBDEsquema As String = "" 'local copy

    Private mimpFamilia As Short
    Private mimpTabela As String = ""
    Private mimpOrdem As Short
    Private mimpGeraChave As Short
    Private mimpNomeExterno As String = ""

    ''' <summary>
    ''' Only tests whether the row exists and does not load its values. It always filters by key,
    ''' whatever TotalSet holds. When TipoBanco is unset it returns False and leaves both flags
    ''' unchanged.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        Dim lsSQL As String

        If mvarTipoBanco = -1 Then

            MsgBox6( _
                "oDcnImport:Tipo do Banco de Dados não informado!", _
                vbCritical, _
                "Método: BuscaChave")

            Exit Function

        End If

        On Error GoTo TrataErro

        lsSQL = "SELECT * FROM " & mvarBDEsquema & "DCN_IMPORTACAO"
        lsSQL = lsSQL & " WHERE "
        lsSQL = lsSQL & " impFamiliadados = " & mimpFamilia
        ' Single quotes in the table name are doubled so the value stays inside its SQL string
        ' literal.
        lsSQL = lsSQL & " AND impTabela ='" & Replace(mimpTabela, "'", "''") & "'"

        Dim lDset As ADODB.Recordset

        lDset = mvarCn.Execute(lsSQL, , 0)

        If lDset.EOF Then

            mvarChaveExiste = False

            BuscaChave = False

        Else

            mvarChaveExiste = True

            BuscaChave = True

        End If

        mvarBuscaChave = True

        GoTo CleanUp

TrataErro:

        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")

        mvarBuscaChave = False

        BuscaChave = False

        ' The cleanup checks lDset for Nothing because Execute may fail before a recordset is
        ' assigned.
        Resume CleanUp

CleanUp:

        If Not lDset Is Nothing Then

            lDset.Close()

        End If
        lDset = Nothing

    End Function

    ''' <summary>
    ''' A pModo of 1 requests an insert and any other value requests an update. Missing key with
    ''' mode 1 inserts, and missing key with another mode gives Retorno 45. An existing key with
    ''' another mode updates, and an existing key with mode 1 gives Retorno 15. For example, if
    ''' BuscaChave found the row and Salva(1) is called, Retorno becomes 15 and nothing is written.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        Dim lsSQL As String
        Dim liOperacao As Short

        If Not mvarBuscaChave Then

            MsgBox6( _
                "oDcnImport:Método BuscaChave não executado!", _
                vbCritical, _
                "Método: Salva")

            mvarRetorno = 2

            Exit Sub

        End If

        On Error GoTo TrataErro

        If Not mvarChaveExiste Then

            If pModo = 1 Then

                liOperacao = 1

            Else

                mvarRetorno = 45
                Exit Sub

            End If

        Else

            If pModo <> 1 Then

                liOperacao = 0

            Else

                mvarRetorno = 15
                Exit Sub

            End If

        End If

' Retry target: after a retry the SQL is rebuilt from the current fields and run again.
Grava:

        If liOperacao = 1 Then

            lsSQL = "INSERT INTO " & mvarBDEsquema & "DCN_IMPORTACAO("
            lsSQL = lsSQL & "impFamiliadados,"
            lsSQL = lsSQL & "impTabela,"
            lsSQL = lsSQL & "impOrdem,"
            lsSQL = lsSQL & "impGeraChave,"
            lsSQL = lsSQL & "impNomeExterno)"
            lsSQL = lsSQL & " VALUES ("
            lsSQL = lsSQL & mimpFamilia & ","
            lsSQL = lsSQL & "'" & oLib.CR_fCheckTexto(mimpTabela) & "',"
            lsSQL = lsSQL & mimpOrdem & ","
            lsSQL = lsSQL & mimpGeraChave & ","
            lsSQL = lsSQL & "'" & oLib.CR_fCheckTexto(mimpNomeExterno) & "')"

        Else

            ' The key columns act only as the filter, so an update never changes Familia or
            ' Tabela.
            lsSQL = "UPDATE " & mvarBDEsquema & "DCN_IMPORTACAO SET "
            lsSQL = lsSQL & "impOrdem = " & mimpOrdem & ","
            lsSQL = lsSQL & "impGeraChave = " & mimpGeraChave & ","
            lsSQL = lsSQL & "impNomeExterno ='" & oLib.CR_fCheckTexto(mimpNomeExterno) & "'"
            lsSQL = lsSQL & " WHERE "
            lsSQL = lsSQL & " impFamiliadados = " & mimpFamilia
            lsSQL = lsSQL & " AND impTabela ='" & Replace(mimpTabela, "'", "''") & "'"

        End If

        mvarCn.Execute(lsSQL)

        mvarRetorno = 0

CleanUp:

        Exit Sub

TrataErro:

        ' When the error handler answers vbRetry, the whole statement is rebuilt and re-executed.
        ' Any other answer ends with Retorno 2.
        If oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva") = vbRetry Then

            Resume Grava

        End If
        mvarRetorno = 2

        Resume CleanUp

    End Sub

    ''' <summary>
    ''' Deletes the keyed row, or every row in the table when TotalSet is True. It does not check
    ''' the connection or TipoBanco before running.
    ''' </summary>
    Public Sub Exclui()

        Dim lsSQL As String

        On Error GoTo TrataErro

        lsSQL = "DELETE FROM " & mvarBDEsquema & "DCN_IMPORTACAO"
        If Not mvarTotalSet Then

            lsSQL = lsSQL & " WHERE "
            lsSQL = lsSQL & " impFamiliadados = " & mimpFamilia
            lsSQL = lsSQL & " AND impTabela ='" & Replace(mimpTabela, "'", "''") & "'"

        End If

        mvarCn.Execute(lsSQL)

        mvarRetorno = 0

        GoTo CleanUp

TrataErro:

        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2

CleanUp:

    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Closes the recordset opened by MontaSet and ignores any error from doing so. The connection
    ''' assigned through BD is left open.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        If Not mvarDset Is Nothing Then

            mvarDset.Close()

        End If
        mvarDset = Nothing

    End Sub

    Public Property Familia() As Short
        Get
            Return mimpFamilia
        End Get
        Set(ByVal vData As Short)
            mimpFamilia = vData
        End Set
    End Property

    Public Property Tabela() As String
        Get
            Return mimpTabela
        End Get
        Set(ByVal vData As String)
            mimpTabela = vData
        End Set
    End Property

    Public Property Ordem() As Short
        Get
            Return mimpOrdem
        End Get
        Set(ByVal vData As Short)
            mimpOrdem = vData
        End Set
    End Property

    Public Property GeraChave() As Short
        Get
            Return mimpGeraChave
        End Get
        Set(ByVal vData As Short)
            mimpGeraChave = vData
        End Set
    End Property

    Public Property NomeExterno() As String
        Get
            Return mimpNomeExterno
        End Get
        Set(ByVal vData As String)
            mimpNomeExterno = vData
        End Set
    End Property

    ''' <summary>
    ''' This also sets TotalSet to True, see mvarTotalSet.
    ''' </summary>
    Public WriteOnly Property BD() As ADODB.Connection
        Set(ByVal vData As ADODB.Connection)
            mvarCn = vData
            mvarTotalSet = True
        End Set
    End Property

    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal vData As Short)
            mvarTipoBanco = vData
        End Set
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal vData As Boolean)
            mvarTotalSet = vData
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal vData As Short)
            mvarOrdemSet = vData
        End Set
    End Property

    ''' <summary>
    ''' Appends a dot so the schema can be placed directly before the table name. For example, "dbo"
    ''' becomes "dbo." and "dbo." stays unchanged. An empty value stays empty, which leaves the
    ''' table name unqualified.
    ''' </summary>
    Public WriteOnly Property BDEsquema() As String
        Set(ByVal vData As String)
            mvarBDEsquema = vData
            If mvarBDEsquema <> "" AndAlso Right(mvarBDEsquema, 1) <> "." Then
                mvarBDEsquema &= "."
            End If
        End Set
    End Property

    'Importação
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property

    ''' <summary>
    ''' Copies the current row into the fields. A null column becomes 0 for numbers or "" for text.
    ''' Retorno is 1 when there is no recordset or the cursor is past the last row.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo TrataErro

        If mvarDset Is Nothing Then

            mvarRetorno = 1
            Exit Sub

        ElseIf mvarDset.EOF Then

            mvarRetorno = 1
            Exit Sub

        End If

        '*********************************************
        'Caso contrário, mapeia as colunas com os
        'respectivos membros da classe

        If IsDBNull(mvarDset.Fields("impFamiliadados").Value) = True Then
            mimpFamilia = 0
        Else
            mimpFamilia = CShort(mvarDset.Fields("impFamiliadados").Value)
        End If

        If IsDBNull(mvarDset.Fields("impTabela").Value) = True Then
            mimpTabela = ""
        Else
            mimpTabela = CStr(mvarDset.Fields("impTabela").Value)
        End If

        If IsDBNull(mvarDset.Fields("impOrdem").Value) = True Then
            mimpOrdem = 0
        Else
            mimpOrdem = CShort(mvarDset.Fields("impOrdem").Value)
        End If

        If IsDBNull(mvarDset.Fields("impGeraChave").Value) = True Then
            mimpGeraChave = 0
        Else
            mimpGeraChave = CShort(mvarDset.Fields("impGeraChave").Value)
        End If

        If IsDBNull(mvarDset.Fields("impNomeExterno").Value) = True Then
            mimpNomeExterno = ""
        Else
            mimpNomeExterno = CStr(mvarDset.Fields("impNomeExterno").Value)
        End If

        mvarRetorno = 0

        Exit Sub

TrataErro:

        Dim liRetorno As Short

        ' A handler answer of 5 (the vbIgnore value) resumes at the next column, so the field that
        ' failed keeps its previous value.
        liRetorno = oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        If liRetorno = 5 Then

            Resume Next

        End If
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' Validates the connection and the database type, then runs the query and loads the first row.
    ''' For example, with TotalSet False, Familia 3 and Tabela "X", the filter is impFamiliaDados =
    ''' 3 AND impTabela = 'X', ordered by family and then by impOrdem.
    ''' </summary>
    Public Sub MontaSet()

        Dim lsSQL As String

        If mvarCn Is Nothing Then

            MsgBox6( _
                "oDcnImport:Banco de Dados não informado!", _
                vbCritical, _
                "Método: MontaSet")

            mvarRetorno = 2

        ElseIf mvarTipoBanco = -1 Then

            MsgBox6( _
                "oDcnImport:Tipo do Banco de Dados não informado!", _
                vbCritical, _
                "Método: MontaSet")

            mvarRetorno = 2

        Else

            On Error GoTo TrataErro

            ' Any recordset from an earlier call is closed before a new one replaces it, so it is
            ' not left open.
            If Not mvarDset Is Nothing Then
                mvarDset.Close()
                mvarDset = Nothing
            End If

            lsSQL = "SELECT * FROM " & mvarBDEsquema & "DCN_IMPORTACAO"
            If Not mvarTotalSet Then
                lsSQL = lsSQL & " WHERE "
                lsSQL = lsSQL & " impFamiliaDados = " & mimpFamilia
                lsSQL = lsSQL & " AND impTabela ='" & Replace(mimpTabela, "'", "''") & "'"
            End If

            lsSQL = lsSQL & " ORDER BY impfamiliadados,impordem"

            mvarDset = mvarCn.Execute(lsSQL, , 0)

            ' An empty result sets Retorno to 1 and leaves the fields holding their previous
            ' values.
            If mvarDset.EOF Then

                mvarRetorno = 1

            Else

                sMoveDados()

            End If

        End If

        Exit Sub


TrataErro:

        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")

        mvarRetorno = 2


    End Sub
    ''' <summary>
    ''' Advances to the next row. Callers should stop on Retorno 1 (end) or 2 (error).
    ''' </summary>
    Public Sub LeProximo()

        On Error GoTo TrataErro

        If mvarDset Is Nothing Then

            mvarRetorno = 1

        Else

            ' The cursor moves before loading because MontaSet already loaded the first row. Each
            ' successful load sets Retorno back to 0.
            mvarDset.MoveNext()

            If mvarDset.EOF Then

                mvarRetorno = 1

            Else

                sMoveDados()

            End If

        End If

        Exit Sub

TrataErro:

        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: LeProximo")

        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' Dispose(True) runs the terminate routine no matter what the disposing flag says.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

End Class
