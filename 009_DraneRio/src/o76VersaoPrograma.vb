' Keeps one row per program name in SIS_VERSAO_PROGRAMA, holding its version, size and a date-time
' text, over an ADO connection supplied through BD. MontaSet looks the row up by NomePrograma and
' loads it into the properties through sMoveDados, while Salva inserts the row if it is absent or
' updates it otherwise. Outcomes are reported in Retorno: 0 on success, 1 when no row is found,
' and 2 after an error handled by CR_TrataErros.
Imports CR77Lib
Imports ADODB
Imports VBLibrary

Friend Class o76VersaoPrograma

    Dim mvarCn As Connection
    Dim mvarDset As Recordset
    Dim mvarRetorno As Short
    Dim mvarTotalSet As Boolean
    Dim mvarOrdemSet As Short
    Dim mvarTipoBanco As Short

    Dim mvpgNomePrograma As String
    Dim mvpgVersao As String
    Dim mvpgTamanho As Integer
    Dim mvpgDataHora As String

    Public Property NomePrograma() As String
        Get
            NomePrograma = mvpgNomePrograma
        End Get
        Set(ByVal Data As String)
            mvpgNomePrograma = Data
        End Set
    End Property


    Public Property VERSAO() As String
        Get
            VERSAO = mvpgVersao
        End Get
        Set(ByVal Data As String)
            mvpgVersao = Data
        End Set
    End Property


    Public Property Tamanho() As Integer
        Get
            Tamanho = mvpgTamanho
        End Get
        Set(ByVal Data As Integer)
            mvpgTamanho = Data
        End Set
    End Property


    Public Property DataHora() As String
        Get
            DataHora = mvpgDataHora
        End Get
        Set(ByVal Data As String)
            mvpgDataHora = Data
        End Set
    End Property


    Public Property BD() As Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal Data As Connection)
            mvarCn = Data
            mvarTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Data As Boolean)
            mvarTotalSet = Data
        End Set
    End Property

    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Data As Short)
            mvarTipoBanco = Data
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Data As Short)
            mvarOrdemSet = Data
        End Set
    End Property

    ''' <summary>
    ''' Unlike Salva, the lookup uses the full NomePrograma, so a name longer than 8 characters is
    ''' only found if the caller passes the 8-character form that Salva stored.
    ''' </summary>
    Public Sub MontaSet()
        Dim WSQL As String

        On Error GoTo Trata_Erro
        WSQL = ""

        'Verifica se há algum Bd setado

        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oVersaoPrograma:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        'Cria o recordset
        If Not IsNothing(mvarDset) Then
            ' The previous recordset is closed only while still open, so an already closed one is
            ' not closed again.
            If mvarDset.State = ObjectStateEnum.adStateOpen Then mvarDset.Close()
        End If
        mvarDset = Nothing
        mvarDset = New Recordset

        ' Monta o comando SQL para Pesquisa
        WSQL = "SELECT * FROM SIS_VERSAO_PROGRAMA"
        WSQL = WSQL & " WHERE vpgNomePrograma ='" & Replace(mvpgNomePrograma, "'", "''") & "'"

        'Executa comando SQL
        mvarDset = mvarCn.Execute(WSQL, , 0)

        'Testa se abriu

        If mvarDset.EOF Then
            ' No row leaves the properties unchanged and Retorno at 1.
            mvarRetorno = 1
            Exit Sub
        End If
        sMoveDados()
        Exit Sub

Trata_Erro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
    End Sub


    ''' <summary>
    ''' Upserts: an existence check on the name decides between INSERT and UPDATE, so no mode
    ''' argument is needed; Retorno is 0 after the write.
    ''' </summary>
    Public Sub Salva()
        Dim WSQL As String
        Dim WModoInc As Short
        Dim oRs As Recordset

        On Error GoTo Trata_Erro
        'verifica se é inclusão ou alteração
        'Monta o comando SQL para Pesquisa
        'manter por no maximo 8 caracteres
        'para gravar como o maximo do VB
        'NAO mudar substr no Recordset

        WSQL = "SELECT * FROM SIS_VERSAO_PROGRAMA"
        ' The name is cut to its first 8 characters for the lookup and both writes; for example,
        ' RELATORIO01 is stored and matched as RELATORI.
        WSQL = WSQL & " WHERE vpgNomePrograma ='" & Replace(Left(mvpgNomePrograma, 8), "'", "''") & "'"

        'Executa comando SQL
        oRs = mvarCn.Execute(WSQL, , 0)
        If oRs.EOF Then
            WModoInc = 1
        Else
            WModoInc = 0
        End If

' Also the restart point used by the error handler, which re-runs the write with WModoInc as last
' set; if the lookup failed before assigning it, WModoInc is 0 and an UPDATE is sent.
Continua:
        If WModoInc = 1 Then
            WSQL = "INSERT INTO SIS_VERSAO_PROGRAMA("
            WSQL = WSQL & "vpgNomePrograma,"
            WSQL = WSQL & "vpgVersao,"
            WSQL = WSQL & "vpgTamanho,"
            WSQL = WSQL & "vpgDataHora)"
            WSQL = WSQL & " VALUES ("
            WSQL = WSQL & "'" & Replace(Left(mvpgNomePrograma, 8), "'", "''") & "',"
            WSQL = WSQL & "'" & Replace(mvpgVersao, "'", "''") & "',"
            WSQL = WSQL & mvpgTamanho & ","
            ' The date-time text goes through CR_fCheckTexto, while the version is quote-doubled
            ' and the size is inserted as a bare number.
            WSQL = WSQL & "'" & oLib.CR_fCheckTexto(mvpgDataHora) & "')"
        Else
            WSQL = "UPDATE SIS_VERSAO_PROGRAMA SET "
            WSQL = WSQL & "vpgVersao ='" & Replace(mvpgVersao, "'", "''") & "',"
            WSQL = WSQL & "vpgTamanho = " & mvpgTamanho & ","
            WSQL = WSQL & "vpgDataHora ='" & oLib.CR_fCheckTexto(mvpgDataHora) & "'"
            WSQL = WSQL & " WHERE "
            WSQL = WSQL & " vpgNomePrograma ='" & Replace(Left(mvpgNomePrograma, 8), "'", "''") & "'"
        End If

        'Executa comando SQL
        mvarCn.Execute(WSQL, , -1)
        mvarRetorno = 0
Final:
        If Not IsNothing(oRs) Then
            oRs.Close()
        End If

        oRs = Nothing
        Exit Sub

Trata_Erro:
        ' A return value of 4 from CR_TrataErros resumes at Continua and tries the write again;
        ' any other value gives Retorno 2 and goes to Final to close the lookup recordset.
        If CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva Programa: " & mvpgNomePrograma) = 4 Then
            Resume Continua
        End If
        mvarRetorno = 2
        Resume Final

    End Sub

    ''' <summary>
    ''' Copies the current row into the fields, mapping NULL to "" or 0; Retorno is 0 on success, 1
    ''' with no row, and 2 if a field cannot be read or converted.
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

        If IsDBNull(mvarDset.Fields("vpgNomePrograma").Value) Then
            mvpgNomePrograma = ""
        Else
            mvpgNomePrograma = mvarDset.Fields("vpgNomePrograma").Value
        End If
        If IsDBNull(mvarDset.Fields("vpgVersao").Value) Then
            mvpgVersao = ""
        Else
            mvpgVersao = mvarDset.Fields("vpgVersao").Value
        End If
        If IsDBNull(mvarDset.Fields("vpgTamanho").Value) Then
            mvpgTamanho = 0
        Else
            mvpgTamanho = mvarDset.Fields("vpgTamanho").Value
        End If
        If IsDBNull(mvarDset.Fields("vpgDataHora").Value) Then
            mvpgDataHora = ""
        Else
            mvpgDataHora = mvarDset.Fields("vpgDataHora").Value
        End If
        mvarRetorno = 0
        Exit Sub

Trata_Erro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2

    End Sub

    Private Sub Class_Initialize_VB6()
        mvarCn = Nothing
        mvarDset = Nothing
        mvarTipoBanco = -1
    End Sub
    Public Sub New()
        MyBase.New()
        ' TipoBanco starts at -1 and the text fields at "" before Class_Initialize_VB6 runs, which
        ' sets TipoBanco to -1 again.
        mvarTipoBanco = -1
        mvpgNomePrograma = ""
        mvpgVersao = ""
        mvpgDataHora = ""
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes the recordset if open and also the connection if open, then drops the recordset
    ''' reference; On Error Resume Next lets clean-up continue past any failure.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        If Not IsNothing(mvarDset) And mvarDset.State = ObjectStateEnum.adStateOpen Then
            mvarDset.Close()
        End If

        mvarDset = Nothing

        If Not IsNothing(mvarCn) And mvarCn.State = ObjectStateEnum.adStateOpen Then
            mvarCn.Close()
        End If

    End Sub

End Class
