' Loads and saves the CPA_OCORRENCIA_DSR rows of one Sindicato, loading them into a Collection of
' o77OcorrenciaDSR objects. As with the other register class, BDConexao and BDClasse must be set
' first, errors 1002 and 1020 guard each method, and statements go through CR_Traduz, raising 1019
' on failure. Salva stores an empty SindicatoOcor as "XXX" and an empty TpPessoa as "XX", and
' Carrega turns these back into empty strings, so the key columns always hold text. Salva uses
' BuscaChave to choose between deleting the matching row and inserting a new one. It then rewrites
' Quantidade and Proporcional for every row of the Sindicato.
Imports ADODB
Imports VBLibrary

Friend Class o77CadOcorrenciaDSR
    Implements IDisposable
    '
    '--------------------------------------------------------------
    '
    Private Const ctObj As String = "o77CadOcorrenciaDSR:"
    Private Const ctErr As String = "MITADEX"
    '
    Private mCnx As Connection = Nothing
    Private mDset As Recordset = Nothing
    ''' <summary>
    ''' Nothing until Carrega finds a row, and reset to Nothing at the start of each load.
    ''' </summary>
    Private mOcorrencias As Collection
    Private mOrdemSet As Short
    Private mTipoBanco As Short = -1
    '
    Public Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal lCnx As Connection)
            mCnx = New Connection
            mCnx = lCnx
        End Set
    End Property
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal nValue As Short)
            mTipoBanco = nValue
        End Set
    End Property
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal nValue As Short)
            mOrdemSet = nValue
        End Set
    End Property
    Public ReadOnly Property Ocorrencias() As Collection
        Get
            Ocorrencias = mOcorrencias
        End Get
    End Property
    '
    Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77OcorrenciaDSR
        Get
            ' The index follows Visual Basic Collection numbering, so the first occurrence is
            ' Item(1).
            Item = mOcorrencias.Item(pIndice)
        End Get
    End Property
    '--------------------------------------------------------------
    Public ReadOnly Property Contador() As Short
        Get
            If mOcorrencias Is Nothing Then Contador = 0 Else Contador = mOcorrencias.Count
        End Get
    End Property
    '---------------------------------------------------------
    Public Sub Carrega(ByVal pSind As String)
        '---------------------------------------------------------
        Dim oDSR As New o77OcorrenciaDSR
        Dim lDset As Recordset
        Dim SQL As String = ""
        '
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Carrega", , ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, "o77CadOcorrenciaDSR:Carrega", , ctErr)
        End If

        lDset = New Recordset
        ' Clearing before the query means a Sindicato with no rows leaves Ocorrencias as Nothing
        ' and Contador at 0.
        If Not (mOcorrencias Is Nothing) Then
            mOcorrencias = Nothing
        End If
        '
        Err.Clear()
        SQL = "SELECT * " & _
              "FROM CPA_OCORRENCIA_DSR"
        SQL = SQL & " WHERE Sindicato = $[" & pSind & "]"
        '
        If CR77LibLogin.HSIS.BDClasse = 1 Then
            If L_LIB.oRegParam.TipoAbragOcor = 0 Or L_LIB.oRegParam.TipoAbragOcor = 2 Then
                SQL = SQL & " ORDER BY CodigoOcor, SindicatoOcor, TpPessoaOcor"
            Else
                SQL = SQL & " ORDER BY CodigoOcor, TpPessoaOcor desc, SindicatoOcor"
            End If
        Else
            If L_LIB.oRegParam.TipoAbragOcor = 0 Or L_LIB.oRegParam.TipoAbragOcor = 2 Then
                SQL = SQL & " ORDER BY CodigoOcor, SindicatoOcor desc, TpPessoaOcor desc"
            Else
                SQL = SQL & " ORDER BY CodigoOcor, TpPessoaOcor desc, SindicatoOcor desc"
            End If
        End If
        With CR77Lib.oSQL
            If .CR_Traduz(SQL, False) Then
                lDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        '
        'Carregar a Coleção
        With lDset
            If Not .EOF Then
                mOcorrencias = New Collection
                Do While Not .EOF
                    oDSR = New o77OcorrenciaDSR
                    With oDSR
                        .Sindicato = "" & lDset.Fields("Sindicato").Value
                        ' The "0" prefix maps Null to 0, and a value such as 5 becomes "05", which
                        ' assigns as 5. The "" prefix maps Null text to an empty string.
                        .Codigo = 0 & lDset.Fields("CodigoOcor").Value
                        .SindicatoOcor = "" & lDset.Fields("SindicatoOcor").Value
                        .TpPessoa = "" & lDset.Fields("TpPessoaOcor").Value
                        .Quantidade = 0 & lDset.Fields("Quantidade").Value
                        .Proporcional = 0 & lDset.Fields("Proporcional").Value
                        ' The sentinels are undone only after the raw values are read. For
                        ' example, a stored TpPessoaOcor of "XX" loads as an empty TpPessoa.
                        .SindicatoOcor = If(.SindicatoOcor = "XXX", "", .SindicatoOcor)
                        .TpPessoa = If(.TpPessoa = "XX", "", .TpPessoa)
                    End With
                    'INCLUINDO NA COLEÇÃO
                    Call mOcorrencias.Add(oDSR)
                    .MoveNext()
                    VB6Methods.DoEvents6()
                Loop
            End If
            ' The recordset is closed inside the With block even when the first read is already
            ' EOF.
            .Close()
        End With
        lDset = Nothing
    End Sub
    '
    Public Sub Salva(ByVal pObjeto As o77OcorrenciaDSR)
        '-----------------------------------------------------------------------------------------------
        Dim SQL As String = ""
        '
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Inclui", , ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, "o77CadOcorrenciaDSR:Inclui", , ctErr)
        End If
        '
        If pObjeto.SindicatoOcor = "" Then pObjeto.SindicatoOcor = "XXX"
        If pObjeto.TpPessoa = "" Then pObjeto.TpPessoa = "XX"
        ' A matching row is deleted and a missing one is inserted, so saving the same key twice
        ' removes it again. The INSERT leaves out Quantidade, which the UPDATE below fills in.
        If BuscaChave(VB6SpecialMethods.ByVal6(pObjeto.Sindicato), pObjeto.Codigo, VB6SpecialMethods.ByVal6(pObjeto.SindicatoOcor), VB6SpecialMethods.ByVal6(pObjeto.TpPessoa)) Then
            With pObjeto
                SQL = "delete from CPA_OCORRENCIA_DSR "
                ' Here text is written as quoted literals with single quotes doubled by Replace,
                ' instead of the $[...] markers used in the other class.
                SQL = SQL & " WHERE Sindicato = '" & Replace(.Sindicato, "'", "''") & "'"
                SQL = SQL & " AND CodigoOcor = " & .Codigo
                SQL = SQL & " AND SindicatoOcor = '" & Replace(.SindicatoOcor, "'", "''") & "'"
                SQL = SQL & " AND TpPessoaOcor = '" & Replace(.TpPessoa, "'", "''") & "'"
            End With
        Else
            With pObjeto
                SQL = "INSERT INTO CPA_OCORRENCIA_DSR("
                SQL = SQL & "Sindicato,"
                SQL = SQL & "CodigoOcor,"
                SQL = SQL & "SindicatoOcor,"
                SQL = SQL & "TpPessoaOcor, Proporcional)"
                SQL = SQL & " VALUES ("
                SQL = SQL & "'" & Replace(.Sindicato, "'", "''") & "',"
                SQL = SQL & .Codigo & ","
                SQL = SQL & "'" & Replace(.SindicatoOcor, "'", "''") & "',"
                SQL = SQL & "'" & Replace(.TpPessoa, "'", "''") & "',"
                SQL = SQL & .Proporcional & ")"
            End With
        End If
        With CR77Lib.oSQL
            If .CR_Traduz(SQL, True) Then
                Call mCnx.Execute(.CR_SQLGerado)
            Else
                ' Errors from Salva carry "Inclui" in their Source text.
                Err.Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        '
        SQL = "Update CPA_OCORRENCIA_DSR set Quantidade = " & Val(pObjeto.Quantidade) & ","
        SQL = SQL & " Proporcional = " & pObjeto.Proporcional
        SQL = SQL & " Where Sindicato = '" & Replace(pObjeto.Sindicato, "'", "''") & "'"
        CR77LibLogin.HSIS.BDConexao.Execute(SQL)
        '
    End Sub
    '-----------------------------------------------------------------------------------------------
    Private Function BuscaChave(ByVal pSind As String, ByVal pCodigo As Short, ByVal pSindOcor As String, ByVal pTpPes As String) As Boolean
        '-----------------------------------------------------------------------------------------------
        Dim SQL As String = ""
        '
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaChave", , ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, "o77CadOcorrenciaDSR:BuscaChave", , ctErr)
        End If
        '
        SQL = "SELECT * " & _
              "FROM CPA_OCORRENCIA_DSR"
        ' All four key columns must match, and callers pass SindicatoOcor and TpPessoa with the
        ' sentinels already applied.
        SQL = SQL & " WHERE Sindicato = '" & Replace(pSind, "'", "''") & "'"
        SQL = SQL & " AND CodigoOcor = " & pCodigo
        SQL = SQL & " AND SindicatoOcor = '" & Replace(pSindOcor, "'", "''") & "'"
        SQL = SQL & " AND TpPessoaOcor = '" & Replace(pTpPes, "'", "''") & "'"
        Dim lDset As Recordset = Nothing
        With CR77Lib.oSQL
            If .CR_Traduz(SQL, True) Then
                lDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        '
        If lDset.EOF Then
            BuscaChave = False
        Else
            BuscaChave = True
        End If
        lDset.Close()
        lDset = Nothing
    End Function
    Private Sub Class_Initialize_VB6()
        '--------------------------------------------------------------
        '
    End Sub
    Private Sub Class_Terminate_VB6()
        '--------------------------------------------------------------
        On Error Resume Next
        '
        mDset = Nothing
        mCnx = Nothing
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is ignored. Class_Terminate_VB6 only drops the references, with
        ' errors suppressed by On Error Resume Next.
        Class_Terminate_VB6()
    End Sub
End Class
