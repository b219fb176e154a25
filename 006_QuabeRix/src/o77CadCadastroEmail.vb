' Maintains the rows of the EML_CADASTRO_EMAIL table, one per CodTipoEmail, through an ADODB
' connection passed in by the caller. Each public data method first calls ConectAndGetBDClasse,
' which reopens the connection if it is closed and reapplies per-database session settings. The
' method then builds its SQL text by concatenation, with TrataAspas escaping every string value.
' Carrega and CarregaHabilitado turn result rows into o77CadastroEmail objects, while Inclui,
' Edita and Exclui write one such object back, keyed by CodTipoEmail, with BuscaChave checking
' beforehand whether that key exists. Failures are rethrown as new Exceptions prefixed with ctObj
' and the method name, except in CarregaHabilitado.
Imports ADODB
Imports System.Diagnostics

Public Class o77CadCadastroEmail
    ''' <summary>
    ''' Prefix placed before the method name in every rethrown message and in the Source of errors
    ''' raised with Err.Raise.
    ''' </summary>
    Const ctObj As String = "o77CadCadastroEmail:"
    Const ctErr As String = "MITADEX"

    ''' <summary>
    ''' Number passed to Err.Raise: 15 when Inclui finds the key already present, 45 when Edita does
    ''' not find it.
    ''' </summary>
    Private mCodErro As Integer
    Private mDescErro As String = ""
    Private mTipoErro As Short
    ''' <summary>
    ''' Filled only by Carrega and Nothing until its first call, so CadastroEmails, Item and
    ''' Contador rely on Carrega having run first.
    ''' </summary>
    Private mCadastroEmails As Collection
    Private mOrdemSet As Short
    Private mTipoBanco As Short = -1
    ''' <summary>
    ''' The New Connection is replaced in the constructor by the caller's connection, so this class
    ''' shares that connection and may open it itself.
    ''' </summary>
    Private oCon As New Connection
    Private mBDClasse As Short

    ''' <summary>
    ''' Runs the database check at once, so a connection to an unrecognized DBMS fails at
    ''' construction rather than at the first query.
    ''' </summary>
    Public Sub New(ByVal pConexao As Connection)
        oCon = pConexao
        ConectAndGetBDClasse()
    End Sub
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal pValue As Short)
            Me.mOrdemSet = pValue
        End Set
    End Property
    Public ReadOnly Property CadastroEmails() As Collection
        Get
            Return mCadastroEmails
        End Get
    End Property
    ''' <summary>
    ''' Default property, so an instance can be indexed directly; a VB Collection is 1-based, so
    ''' index 1 is the first row Carrega read and index Contador is the last.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77CadastroEmail
        Get
            Return mCadastroEmails(pIndice)
        End Get
    End Property
    Public ReadOnly Property Contador() As Short
        Get
            Return mCadastroEmails.Count
        End Get
    End Property
    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal: it's becomes
    ''' 'it''s'. Every string value in this class's SQL passes through here, numeric values do not.
    ''' </summary>
    Private Function TrataAspas(ByVal pTexto As String) As String
        Return Replace(pTexto, "'", "''")
    End Function
    ''' <summary>
    ''' True when at least one row has the given CodTipoEmail, judged only by whether the first
    ''' fetch is at EOF; Inclui and Edita call it before writing.
    ''' </summary>
    Private Function BuscaChave(ByVal pCodTipoEmail As String) As Boolean
        Dim oReg As Recordset
        Dim oIt As o77CadastroEmail
        Dim lSQL As String = ""

        Try
            ConectAndGetBDClasse()

            lSQL = "SELECT * FROM EML_CADASTRO_EMAIL"
            lSQL &= " WHERE CodTipoEmail ='" & TrataAspas(pCodTipoEmail) & "'"
            oReg = oCon.Execute(lSQL, , 0)

            If oReg.EOF Then
                BuscaChave = False
            Else
                BuscaChave = True
            End If

            ' Closed here before leaving; the Finally block checks State, so it does not close a
            ' second time.
            oReg.Close()
            oReg = Nothing
            Exit Function

        Catch ex As Exception
            Throw New Exception(ctObj & "BuscaChave: " & ex.Message & " " & vbCrLf & ex.StackTrace)
        Finally
            If oReg IsNot Nothing AndAlso oReg.State <> ADODB.ObjectStateEnum.adStateClosed Then oReg.Close()
            oReg = Nothing
        End Try
    End Function
    ''' <summary>
    ''' The collection is replaced before the query runs, so after a failed call it holds only the
    ''' rows added before the error.
    ''' </summary>
    Public Sub Carrega(ByVal pCodTipoEmail As String)
        Dim oReg As New Recordset
        Dim oIt As o77CadastroEmail
        Dim lSQL As String = ""


        Try
            ConectAndGetBDClasse()

            If Not mCadastroEmails Is Nothing Then
                mCadastroEmails = Nothing
            End If
            mCadastroEmails = New Collection

            lSQL = "SELECT * FROM EML_CADASTRO_EMAIL"
            ' An empty code loads every row sorted by CodTipoEmail; a non-empty code loads only
            ' the matching rows, with no ORDER BY.
            If pCodTipoEmail <> "" Then
                lSQL &= " WHERE CodTipoEmail ='" & TrataAspas(pCodTipoEmail) & "'"
            Else
                lSQL = lSQL & " Order By CodTipoEmail "
            End If
            oReg = oCon.Execute(lSQL, , 0)

            While Not oReg.EOF
                oIt = New o77CadastroEmail
                ' Concatenating with "" turns a Null field into an empty string, so string
                ' properties are never left as Nothing by a read.
                oIt.CodTipoEmail = "" & oReg.Fields("CodTipoEmail").Value
                oIt.Descricao = "" & oReg.Fields("Descricao").Value
                oIt.CodEmailCorp = "" & oReg.Fields("CodEmailCorp").Value
                ' "0" & Value is a string that is then converted to Short on assignment: a stored
                ' 1 gives "01" and then 1, and a Null gives "0" and then 0.
                oIt.TipoEmail = 0 & oReg.Fields("TipoEmail").Value
                oIt.Habilitado = 0 & oReg.Fields("Habilitado").Value
                oIt.Automatico = 0 & oReg.Fields("Automatico").Value
                oIt.AnexoEmail = "" & oReg.Fields("AnexoEmail").Value
                oIt.TextoEmail1 = "" & oReg.Fields("TextoEmail1").Value
                oIt.TextoEmail2 = "" & oReg.Fields("TextoEmail2").Value
                oIt.TextoEmail3 = "" & oReg.Fields("TextoEmail3").Value
                oIt.TextoEmail4 = "" & oReg.Fields("TextoEmail4").Value
                oIt.TextoEmail5 = "" & oReg.Fields("TextoEmail5").Value
                oIt.TextoEmail6 = "" & oReg.Fields("TextoEmail6").Value
                oIt.TextoEmail7 = "" & oReg.Fields("TextoEmail7").Value
                oIt.TextoEmail8 = "" & oReg.Fields("TextoEmail8").Value
                oIt.TextoEmail9 = "" & oReg.Fields("TextoEmail9").Value
                oIt.TextoEmail10 = "" & oReg.Fields("TextoEmail10").Value
                mCadastroEmails.Add(oIt)
                oReg.MoveNext()
            End While

            Exit Sub

        Catch ex As Exception
            Throw New Exception(ctObj & "Carrega: " & ex.Message & " " & vbCrLf & ex.StackTrace)
        Finally
            ' adStateClosed is 0, so this test is true for any open state and the recordset is
            ' closed only when it needs to be.
            If oReg.State Then oReg.Close()
            oReg = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new object for the first row with Habilitado = 0 and the given TipoEmail, ignoring
    ''' any further matching rows, or Nothing when no row matches.
    ''' </summary>
    Public Function CarregaHabilitado(ByVal pTipoEmail As Short) As o77CadastroEmail
        Dim lRegs As New Recordset
        Dim lSQL As String = ""

        Try
            ConectAndGetBDClasse()

            lSQL = "SELECT * FROM EML_CADASTRO_EMAIL"
            lSQL = lSQL & " WHERE "
            lSQL = lSQL & "Habilitado = 0"
            lSQL = lSQL & " AND "
            lSQL = lSQL & "TipoEmail = " & pTipoEmail
            lRegs = oCon.Execute(lSQL, , 0)

            If lRegs.EOF Then
                CarregaHabilitado = Nothing
            Else
                CarregaHabilitado = New o77CadastroEmail
                With CarregaHabilitado
                    .CodTipoEmail = "" & lRegs.Fields("CodTipoEmail").Value
                    .Descricao = "" & lRegs.Fields("Descricao").Value
                    .CodEmailCorp = "" & lRegs.Fields("CodEmailCorp").Value
                    .TipoEmail = 0 & lRegs.Fields("TipoEmail").Value
                    .Habilitado = 0 & lRegs.Fields("Habilitado").Value
                    .Automatico = 0 & lRegs.Fields("Automatico").Value
                    .AnexoEmail = "" & lRegs.Fields("AnexoEmail").Value
                    .TextoEmail1 = "" & lRegs.Fields("TextoEmail1").Value
                    .TextoEmail2 = "" & lRegs.Fields("TextoEmail2").Value
                    .TextoEmail3 = "" & lRegs.Fields("TextoEmail3").Value
                    .TextoEmail4 = "" & lRegs.Fields("TextoEmail4").Value
                    .TextoEmail5 = "" & lRegs.Fields("TextoEmail5").Value
                    .TextoEmail6 = "" & lRegs.Fields("TextoEmail6").Value
                    .TextoEmail7 = "" & lRegs.Fields("TextoEmail7").Value
                    .TextoEmail8 = "" & lRegs.Fields("TextoEmail8").Value
                    .TextoEmail9 = "" & lRegs.Fields("TextoEmail9").Value
                    .TextoEmail10 = "" & lRegs.Fields("TextoEmail10").Value
                End With
            End If

            Exit Function

        Catch ex As Exception
            ' Errors are not rethrown here, so the caller cannot tell a failed query from the case
            ' where no row matches: both give Nothing.
            CarregaHabilitado = Nothing
            Exit Function
        Finally
            If lRegs.State Then lRegs.Close()
            lRegs = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Inserts pObjeto as a new row and refuses a CodTipoEmail that is already stored.
    ''' </summary>
    Public Sub Inclui(ByVal pObjeto As o77CadastroEmail)
        Dim lSQL As String = ""

        Try
            ConectAndGetBDClasse()

            If BuscaChave(pObjeto.CodTipoEmail) Then
                mCodErro = 15
                ' Err.Raise throws at once; the Catch below wraps it, so the caller sees a message
                ' starting with "o77CadCadastroEmail:Inclui: ".
                Err.Raise(mCodErro, ctObj & "Inclui",  , ctErr)
            End If

            lSQL = "INSERT INTO EML_CADASTRO_EMAIL("
            lSQL = lSQL & "CodTipoEmail,"
            lSQL = lSQL & "Descricao,"
            lSQL = lSQL & "CodEmailCorp,"
            lSQL = lSQL & "TipoEmail,"
            lSQL = lSQL & "Habilitado,"
            lSQL = lSQL & "Automatico,"
            lSQL = lSQL & "AnexoEmail,"
            lSQL = lSQL & "TextoEmail1,"
            lSQL = lSQL & "TextoEmail2,"
            lSQL = lSQL & "TextoEmail3,"
            lSQL = lSQL & "TextoEmail4,"
            lSQL = lSQL & "TextoEmail5,"
            lSQL = lSQL & "TextoEmail6,"
            lSQL = lSQL & "TextoEmail7,"
            lSQL = lSQL & "TextoEmail8,"
            lSQL = lSQL & "TextoEmail9,"
            lSQL = lSQL & "TextoEmail10)"
            lSQL = lSQL & " VALUES "
            lSQL = lSQL & "("

            ' String columns are quoted and escaped, while TipoEmail, Habilitado and Automatico go
            ' in bare as numbers; the value order must match the column list above one for one.
            With pObjeto
                lSQL = lSQL & "'" & TrataAspas(.CodTipoEmail) & "',"
                lSQL = lSQL & "'" & TrataAspas(.Descricao) & "',"
                lSQL = lSQL & "'" & TrataAspas(.CodEmailCorp) & "',"
                lSQL = lSQL & .TipoEmail & ","
                lSQL = lSQL & .Habilitado & ","
                lSQL = lSQL & .Automatico & ","
                lSQL = lSQL & "'" & TrataAspas(.AnexoEmail) & "',"
                lSQL = lSQL & "'" & TrataAspas(.TextoEmail1) & "',"
                lSQL = lSQL & "'" & TrataAspas(.TextoEmail2) & "',"
                lSQL = lSQL & "'" & TrataAspas(.TextoEmail3) & "',"
                lSQL = lSQL & "'" & TrataAspas(.TextoEmail4) & "',"
                lSQL = lSQL & "'" & TrataAspas(.TextoEmail5) & "',"
                lSQL = lSQL & "'" & TrataAspas(.TextoEmail6) & "',"
                lSQL = lSQL & "'" & TrataAspas(.TextoEmail7) & "',"
                lSQL = lSQL & "'" & TrataAspas(.TextoEmail8) & "',"
                lSQL = lSQL & "'" & TrataAspas(.TextoEmail9) & "',"
                lSQL = lSQL & "'" & TrataAspas(.TextoEmail10) & "'"
            End With

            lSQL = lSQL & ")"

            oCon.Execute(lSQL, , CommandTypeEnum.adCmdUnspecified)

        Catch ex As Exception
            Throw New Exception(ctObj & "Inclui: " & ex.Message & " " & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites every column except CodTipoEmail, which only selects the row and cannot be
    ''' changed here; raises error 45 when no row has that code.
    ''' </summary>
    Public Sub Edita(ByVal pObjeto As o77CadastroEmail)
        Dim lSQL As String = ""

        Try
            ConectAndGetBDClasse()

            If Not BuscaChave(pObjeto.CodTipoEmail) Then
                mCodErro = 45
                Err.Raise(mCodErro, ctObj & "Edita",  , ctErr)
            End If

            With pObjeto

                lSQL = "UPDATE EML_CADASTRO_EMAIL SET "
                lSQL = lSQL & "Descricao ='" & TrataAspas(.Descricao) & "',"
                lSQL = lSQL & "CodEmailCorp ='" & TrataAspas(.CodEmailCorp) & "',"
                lSQL = lSQL & "TipoEmail = " & .TipoEmail & ","
                lSQL = lSQL & "Habilitado = " & .Habilitado & ","
                lSQL = lSQL & "Automatico = " & .Automatico & ","
                lSQL = lSQL & "AnexoEmail ='" & TrataAspas(.AnexoEmail) & "',"
                lSQL = lSQL & "TextoEmail1 ='" & TrataAspas(.TextoEmail1) & "',"
                lSQL = lSQL & "TextoEmail2 ='" & TrataAspas(.TextoEmail2) & "',"
                lSQL = lSQL & "TextoEmail3 ='" & TrataAspas(.TextoEmail3) & "',"
                lSQL = lSQL & "TextoEmail4 ='" & TrataAspas(.TextoEmail4) & "',"
                lSQL = lSQL & "TextoEmail5 ='" & TrataAspas(.TextoEmail5) & "',"
                lSQL = lSQL & "TextoEmail6 ='" & TrataAspas(.TextoEmail6) & "',"
                lSQL = lSQL & "TextoEmail7 ='" & TrataAspas(.TextoEmail7) & "',"
                lSQL = lSQL & "TextoEmail8 ='" & TrataAspas(.TextoEmail8) & "',"
                lSQL = lSQL & "TextoEmail9 ='" & TrataAspas(.TextoEmail9) & "',"
                lSQL = lSQL & "TextoEmail10 ='" & TrataAspas(.TextoEmail10) & "'"
                lSQL = lSQL & " WHERE CodTipoEmail ='" & TrataAspas(.CodTipoEmail) & "'"

            End With

            oCon.Execute(lSQL, , CommandTypeEnum.adCmdUnspecified)

        Catch ex As Exception
            Throw New Exception(ctObj & "Edita: " & ex.Message & " " & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every row with the code and does not check beforehand, so a code that is not stored
    ''' raises no error from this method.
    ''' </summary>
    Public Sub Exclui(ByVal pObjeto As o77CadastroEmail)
        Dim lSQL As String = ""

        Try
            ConectAndGetBDClasse()

            With pObjeto
                lSQL = "DELETE FROM EML_CADASTRO_EMAIL"
                lSQL = lSQL & " WHERE CodTipoEmail ='" & TrataAspas(.CodTipoEmail) & "'"
            End With

            oCon.Execute(lSQL, , CommandTypeEnum.adCmdUnspecified)

        Catch ex As Exception
            Throw New Exception(ctObj & "Exclui: " & ex.Message & " " & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Counts rows with Habilitado = 0 and the given TipoEmail. With pInclusao True, any count
    ''' above zero gives True. Otherwise the answer also depends on the stored row for
    ''' pCodTipoEmail.
    ''' </summary>
    Public Function ExisteHabilitado(ByVal pInclusao As Boolean, ByVal pTipoEmail As Short, ByVal pCodTipoEmail As String) As Boolean
        Dim lRegs As Recordset
        Dim lSQL As String = ""
        Dim lCont As Integer

        Try
            ConectAndGetBDClasse()

            lSQL = "SELECT COUNT(CodTipoEmail) AS TotReg FROM EML_CADASTRO_EMAIL"
            lSQL = lSQL & " WHERE "
            lSQL = lSQL & "Habilitado = 0"
            lSQL = lSQL & " AND "
            lSQL = lSQL & "TipoEmail = " & pTipoEmail
            lRegs = oCon.Execute(lSQL, CursorTypeEnum.adOpenForwardOnly)
            ' COUNT returns a single row, so the field is read without an EOF check; "0" & Value
            ' converts the count the same way as in Carrega.
            lCont = 0 & lRegs.Fields("TotReg").Value

            If pInclusao Then
                If lCont > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                lSQL = "SELECT * FROM EML_CADASTRO_EMAIL"
                lSQL = lSQL & " WHERE "
                lSQL = lSQL & " CodTipoEmail = '" & TrataAspas(pCodTipoEmail) & "'"
                ' The count recordset is closed before the variable is reused for the second
                ' query.
                If lRegs.State <> ADODB.ObjectStateEnum.adStateClosed Then lRegs.Close()
                lRegs = oCon.Execute(lSQL, , 0)
                ' Worked cases: a count of 0 gives False; a count of 1 where the stored row for
                ' pCodTipoEmail has Habilitado 0 gives False; a count of 1 where that row holds
                ' another value gives True; a count of 3 gives True.
                Select Case lCont
                    Case 0
                        Return False
                    Case 1
                        If lRegs.Fields("Habilitado").Value = 0 Then
                            Return False
                        Else
                            Return True
                        End If
                    Case Is > 1
                        Return True
                End Select

            End If

            Exit Function

        Catch ex As Exception
            Throw New Exception(ctObj & "ExisteHabilitado: " & ex.Message & " " & vbCrLf & ex.StackTrace)
        Finally
            If lRegs IsNot Nothing AndAlso lRegs.State <> ADODB.ObjectStateEnum.adStateClosed Then lRegs.Close()
            lRegs = Nothing
        End Try

        Return ExisteHabilitado
    End Function

    ''' <summary>
    ''' Chooses the database kind from a case-insensitive substring of the provider's "DBMS Name"
    ''' property. The checks run in order and the first match wins. Every public data method calls
    ''' this first, so the session settings below are reapplied on each call.
    ''' </summary>
    Private Sub ConectAndGetBDClasse()

        Dim lBDClasse As String = ""
        Dim lSQL As String = ""

        If oCon.State = ADODB.ObjectStateEnum.adStateClosed Then
            oCon.Open()
        End If

        lBDClasse = oCon.Properties("DBMS Name").Value

        If lBDClasse.ToUpper.Contains("ACCESS") Then
            mBDClasse = eBDClasse.indAccess

            Exit Sub

        ElseIf lBDClasse.ToUpper.Contains("ORACLE") Then
            mBDClasse = eBDClasse.indOracle

            ' Oracle sessions get a day-month-year date format.
            lSQL = "ALTER SESSION Set NLS_DATE_FORMAT='DD-MM-YYYY'"
            oCon.Execute(lSQL)

            Exit Sub

        ElseIf lBDClasse.ToUpper.Contains("SQL SERVER") Or lBDClasse.ToUpper.Contains("SQLSERVER") Then
            mBDClasse = eBDClasse.indSqlServer

            Exit Sub

        ElseIf lBDClasse.ToUpper.Contains("POSTGRES") Then
            mBDClasse = eBDClasse.indPostgres

            ' Postgres sessions get a European DateStyle, day before month.
            lSQL = "Set DateStyle='European'"
            oCon.Execute(lSQL)

            Exit Sub

        ElseIf lBDClasse.ToUpper.Contains("HANA") Or lBDClasse.ToUpper.Contains("HDB") Or lBDClasse.ToUpper.Contains("B1") Then
            mBDClasse = eBDClasse.indHana

            Exit Sub

        Else
            ' Any other DBMS name stops the call with this error, naming the connection settings
            ' in the config file.
            Throw New Exception("Falha ao conectar ao banco de dados. Verifique o BancoAntual e a CnxString no .config")
        End If
    End Sub

End Class
