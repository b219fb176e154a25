' Loads and saves e-mail occurrence rows of table CPA_OCORRENCIA_Email for one Sindicato. The
' caller must assign BDConexao and BDClasse first; until then every data method raises error 1002
' or 1020. Each query is passed to CR77Lib.oSQL.CR_Traduz, and the text in CR_SQLGerado is what
' runs on the connection; a failed translation raises error 1019. Salva stores blank SindicatoOcor
' and TpPessoa values as the placeholders XXX and XX, and Carrega turns them back into empty
' strings.
Imports VBLibrary

Friend Class o77CadOcorrenciaEmail
    Implements IDisposable
'--------------------------------------------------------------------------------
' o77CadOcorrenciaEmail                                               11/04/2018
' -----------------------------------------------------------------------------
'--------------------------------------------------------------------------------


Private Const ctObj As String = "o77CadOcorrenciaEmail:"
Private Const ctErr As String = "MITADEX"

''' <summary>
''' Holds the caller's connection object; this class never opens or closes it.
''' </summary>
Private mCnx As ADODB.Connection
Private mDset As ADODB.Recordset
Private mOcorrencias As Collection
Private mOrdemSet As Short

''' <summary>
''' Starts at -1 from the constructor, which the data methods treat as not configured; no other
''' value is checked in this class.
''' </summary>
Private mTipoBanco As Short '0=Access ; 1=Oracle

'Propriedades públicas

Public Property BDConexao() As ADODB.Connection
    Get
        BDConexao = mCnx
    End Get
    Set(ByVal value As ADODB.Connection)
        ' The new Connection is discarded at once, and the field ends up holding the caller's
        ' object.
        mCnx = New ADODB.Connection
        mCnx = value
    End Set
End Property

Public WriteOnly Property BDClasse() As Short
    Set(ByVal value As Short)
        mTipoBanco = value
    End Set
End Property

Public WriteOnly Property OrdemSet() As Short
    Set(ByVal value As Short)
        mOrdemSet = value
    End Set
End Property

Public ReadOnly Property Ocorrencias() As Collection
    Get
        Ocorrencias = mOcorrencias
    End Get
End Property

Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77OcorrenciaEmail
    Get
        ' Indices are 1-based; this and Contador throw before Carrega has run because the
        ' collection is Nothing until then.
        Item = mOcorrencias.Item(pIndice)
    End Get
End Property

Public ReadOnly Property Contador() As Short
    Get
        Contador = mOcorrencias.Count
    End Get
End Property

Public Sub Carrega(ByVal pSind As String)

    Dim oObjeto As New o77OcorrenciaEmail
    Dim dsObjeto As ADODB.Recordset
    Dim sSql As String = ""


    If mCnx Is Nothing Then
        Err.Raise(1002, ctObj & "Carrega", , ctErr)
    End If

    If mTipoBanco = -1 Then
        Err.Raise(1020, ctObj & "Carrega", , ctErr)
    End If

    dsObjeto = New ADODB.Recordset
    If Not mOcorrencias Is Nothing Then
        mOcorrencias = Nothing
    End If
    mOcorrencias = New Collection

    Err.Clear()

    sSql = "SELECT * FROM CPA_OCORRENCIA_Email"
    sSql = sSql & " WHERE Sindicato = '" & Replace(pSind, "'", "''") & "'"


    ' The sort comes from shared login settings and TipoAbragOcor, not from this instance's
    ' BDClasse. Values 0 and 2 sort SindicatoOcor before TpPessoaOcor, and other values the
    ' reverse. SindicatoOcor is ascending only when HSIS.BDClasse is 1, and TpPessoaOcor is
    ' descending except in the first case.
    If CR77LibLogin.HSIS.BDClasse = 1 Then
        If L_LIB.oRegParam.TipoAbragOcor = 0 Or L_LIB.oRegParam.TipoAbragOcor = 2 Then
            sSql = sSql & " ORDER BY CodigoOcor, SindicatoOcor, TpPessoaOcor"
        Else
            sSql = sSql & " ORDER BY CodigoOcor, TpPessoaOcor desc, SindicatoOcor"
        End If
    Else
        If L_LIB.oRegParam.TipoAbragOcor = 0 Or L_LIB.oRegParam.TipoAbragOcor = 2 Then
            sSql = sSql & " ORDER BY CodigoOcor, SindicatoOcor desc, TpPessoaOcor desc"
        Else
            sSql = sSql & " ORDER BY CodigoOcor, TpPessoaOcor desc, SindicatoOcor desc"
        End If
    End If

    With CR77Lib.oSQL
        ' Only the translated text is executed; on failure the error carries the translator's
        ' message and the generated text.
        If .CR_Traduz(sSql, False) Then
            dsObjeto = mCnx.Execute(.CR_SQLGerado, , 0)
        Else
            Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
        End If
    End With

    If Not dsObjeto.EOF Then

        mOcorrencias = New Collection

        Do Until dsObjeto.EOF

            oObjeto = New o77OcorrenciaEmail

            With oObjeto

                .Sindicato = "" & dsObjeto.Fields("Sindicato").Value
                ' 0 & value concatenates as text before the implicit numeric conversion: a null
                ' field gives "0" and so 0, and 5 gives "05", which converts to 5.
                .Codigo = 0 & dsObjeto.Fields("CodigoOcor").Value
                .SindicatoOcor = "" & dsObjeto.Fields("SindicatoOcor").Value
                .TpPessoa = "" & dsObjeto.Fields("TpPessoaOcor").Value
                .Quantidade = 0 & dsObjeto.Fields("Quantidade").Value
                ' Undoes the XXX and XX placeholders that Salva writes for blank values.
                .SindicatoOcor = If(.SindicatoOcor = "XXX", "", .SindicatoOcor)
                .TpPessoa = If(.TpPessoa = "XX", "", .TpPessoa)

            End With

            mOcorrencias.Add(oObjeto)

            dsObjeto.MoveNext()

            VB6Methods.DoEvents6()

        Loop

    End If

    dsObjeto.Close()
    dsObjeto = Nothing

End Sub

''' <summary>
''' Acts as a toggle: if the four-field key already exists the row is deleted, otherwise it is
''' inserted; errors are reported under the name Inclui.
''' </summary>
Public Sub Salva(ByVal pObjeto As o77OcorrenciaEmail)
    '--------------------------------------------------------------------------------
    ' SALVA
    ' -----------------------------------------------------------------------------
    ' Vácuo : insere a ocorrência de Email na base de dados
    '--------------------------------------------------------------------------------


    Dim sSql As String = ""

    If mCnx Is Nothing Then
        Err.Raise(1002, ctObj & "Inclui", , ctErr)
    End If

    If mTipoBanco = -1 Then
        Err.Raise(1020, ctObj & "Inclui", , ctErr)
    End If

    ' The placeholders are written into the caller's object itself, so after the call pObjeto
    ' holds XXX or XX; they let the key lookup and the delete match rows stored this way.
    If pObjeto.SindicatoOcor = "" Then pObjeto.SindicatoOcor = "XXX"
    If pObjeto.TpPessoa = "" Then pObjeto.TpPessoa = "XX"

    If BuscaChave(VB6SpecialMethods.ByVal6(pObjeto.Sindicato), pObjeto.Codigo, VB6SpecialMethods.ByVal6(pObjeto.SindicatoOcor), VB6SpecialMethods.ByVal6(pObjeto.TpPessoa)) Then

        With pObjeto
            sSql = "delete from CPA_OCORRENCIA_Email "
            sSql = sSql & " WHERE Sindicato = '" & Replace(.Sindicato, "'", "''") & "'"
            sSql = sSql & " AND CodigoOcor = " & .Codigo & ""
            sSql = sSql & " AND SindicatoOcor = '" & Replace(.SindicatoOcor, "'", "''") & "'"
            sSql = sSql & " AND TpPessoaOcor = '" & Replace(.TpPessoa, "'", "''") & "'"

        End With

    Else

        With pObjeto

            sSql = "INSERT INTO CPA_OCORRENCIA_Email("
            sSql = sSql & "Sindicato,"
            sSql = sSql & "CodigoOcor,"
            sSql = sSql & "SindicatoOcor,"
            sSql = sSql & "TpPessoaOcor)"
            sSql = sSql & " VALUES ("
            sSql = sSql & "'" & Replace(.Sindicato, "'", "''") & "',"
            sSql = sSql & .Codigo & ","
            sSql = sSql & "'" & Replace(.SindicatoOcor, "'", "''") & "',"
            sSql = sSql & "'" & Replace(.TpPessoa, "'", "''") & "')"

        End With

    End If

    With CR77Lib.oSQL
        If .CR_Traduz(sSql, True) Then
            mCnx.Execute(.CR_SQLGerado)
        Else
            Err.Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
        End If
    End With

    ' Quantidade is applied to every row of the Sindicato, not just the saved one, and runs
    ' untranslated on CR77LibLogin.HSIS.BDConexao rather than mCnx; Val turns a non-numeric value
    ' into 0.
    sSql = "Update CPA_OCORRENCIA_Email set Quantidade = " & Val(pObjeto.Quantidade)
    sSql = sSql & " Where Sindicato = '" & Replace(pObjeto.Sindicato, "'", "''") & "'"
    CR77LibLogin.HSIS.BDConexao.Execute(sSql)

End Sub

''' <summary>
''' Returns True when a row matches all four key fields; pCodigo is placed unquoted as a number, and
''' the string values have their quotes doubled.
''' </summary>
Private Function BuscaChave(ByVal pSind As String, _
                            ByVal pCodigo As Short, _
                            ByVal pSindOcor As String, _
                            ByVal pTpPes As String) As Boolean
    '--------------------------------------------------------------------------------
    ' BuscaChave
    ' -----------------------------------------------------------------------------
    ' Parâmetros: pSind - String - Sindicato
    '             pCodigo - Short - Codigo da Ocorrência
    '             pSindOcor - String - Sindicato da Ocorrência
    '             pTpPes - String - Tipo da Ocorrência

    ' Retorna: TRUE/FALSE
    '--------------------------------------------------------------------------------

    Dim sSql As String = ""
    Dim dRec As ADODB.Recordset

    If mCnx Is Nothing Then
        Err.Raise(1002, ctObj & "BuscaChave", , ctErr)
    End If

    If mTipoBanco = -1 Then
        Err.Raise(1020, ctObj & "BuscaChave", , ctErr)
    End If

    sSql = "SELECT * FROM CPA_OCORRENCIA_Email"
    sSql = sSql & " WHERE Sindicato = '" & Replace(pSind, "'", "''") & "'"
    sSql = sSql & " AND CodigoOcor = " & pCodigo & ""
    sSql = sSql & " AND SindicatoOcor = '" & Replace(pSindOcor, "'", "''") & "'"
    sSql = sSql & " AND TpPessoaOcor = '" & Replace(pTpPes, "'", "''") & "'"

    With CR77Lib.oSQL
        If .CR_Traduz(sSql, True) Then
            dRec = mCnx.Execute(.CR_SQLGerado, , 0)
        Else
            Err.Raise(1019, ctObj & "BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
        End If

    End With

    ' Err.Raise above throws, so dRec is always assigned when this line is reached.
    If dRec.EOF Then
        BuscaChave = False
    Else
        BuscaChave = True
    End If

    dRec.Close()
    dRec = Nothing

End Function

Private Sub Class_Initialize_VB6()

End Sub

''' <summary>
''' On Error Resume Next keeps teardown from raising; it only clears the references and calls no
''' Close on the connection or recordset.
''' </summary>
Private Sub Class_Terminate_VB6()

    On Error Resume Next

    mDset = Nothing
    mCnx = Nothing

End Sub

Public Sub New()

    mCnx = Nothing
    mDset = Nothing
    ' The -1 makes Carrega, Salva and BuscaChave fail with 1020 until BDClasse is set.
    mTipoBanco = -1
    Class_Initialize_VB6()

End Sub
Public Sub Dispose() Implements IDisposable.Dispose
    ' Runs the same teardown as Class_Terminate_VB6 and then tells the garbage collector not to
    ' finalize this object.
    Dispose(True)
    GC.SuppressFinalize(Me)
End Sub
Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    Class_Terminate_VB6()
End Sub
End Class
