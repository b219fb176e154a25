' Posts one notice row to EML_CONTROLE_AVISO through ADO. The caller sets BDConexao and the notice
' properties, calls Salva(1) and then reads Retorno. Salva builds a parameterized INSERT from
' those properties plus the current date and time. The connection is only held here, never opened
' or closed, so it must already be open when Salva runs.
Option Strict Off
Option Explicit On

''' <summary>
''' One notice of the e-mail notice control (EML_CONTROLE_AVISO): the programs post a row with
''' ecaSituacao = 0 (open) that the notice sender later picks up and mails (009 o77CRLib
''' CR_fVerifAvisosSistema reads the open rows). Retorno is 0 on success and 2 on error.
''' </summary>
Class o77EmlControleAviso

    ''' <summary>
    ''' The ADO connection that Salva executes on, set through BDConexao.
    ''' </summary>
    Private mvarCn As ADODB.Connection
    Private mvarClasse As Short
    ''' <summary>
    ''' Each call of Salva sets this: 0 after the INSERT ran, or 2 for another mode or a failure.
    ''' </summary>
    Private mvarRetorno As Short

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            mvarCn = Value
        End Set
    End Property
    Public Property BDClasse() As Short
        Get
            BDClasse = mvarClasse
        End Get
        Set(ByVal Value As Short)
            mvarClasse = Value
        End Set
    End Property
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property

    ''' <summary>
    ''' TipoAviso and Situacao are Short here but are sent to the INSERT as adInteger through CInt.
    ''' </summary>
    Public Property TipoAviso As Short
    Public Property CodUsuario As String = ""
    Public Property CodUsuarioNovo As String = ""
    Public Property CodIsolam As Integer
    Public Property CodPessoa As Integer
    Public Property TextoMens As String = ""
    ''' <summary>
    ''' Situacao starts at 0, so a notice is posted open unless the caller sets another value.
    ''' </summary>
    Public Property Situacao As Short

    ''' <summary>pModo 1 posts the notice (INSERT), dated and timed now.</summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim oCmd As New ADODB.Command

        On Error GoTo Err_Salva

        ' Any mode other than 1 runs nothing and reports 2; Salva(2), for example, leaves the
        ' table untouched.
        If pModo <> 1 Then
            mvarRetorno = 2
            Exit Sub
        End If

        ' ADO binds each ? by position, in the order the parameters are appended below, so that
        ' order must match the column list of the INSERT.
        oCmd.ActiveConnection = mvarCn
        oCmd.CommandText = "INSERT INTO EML_CONTROLE_AVISO (ecaTipoAviso, ecaDataAviso, ecaHoraAviso, ecaCodUsuario, ecaCodIsolam, ecaCodPessoa, ecaCodUsuarioNovo, ecaTextoMens, ecaSituacao) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)"
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, CInt(TipoAviso)))
        ' Date and time go to separate columns: Today has no time part, and the time is text such
        ' as "14:05:09", exactly the 8 characters the parameter allows.
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, 8, Today))
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 8, Format(Now, "HH:mm:ss")))
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 30, CodUsuario))
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, CodIsolam))
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, CodPessoa))
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 30, CodUsuarioNovo))
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, 255, TextoMens))
        oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, CInt(Situacao)))
        oCmd.Execute()
        mvarRetorno = 0
        Exit Sub

Err_Salva:
        ' A failure of the connection or the INSERT is shown to the user here and not raised to
        ' the caller, so callers learn of it only through Retorno.
        MsgBox6("(" & Err.Number & ")-" & Err.Description, vbCritical, "Método: Salva")
        mvarRetorno = 2
    End Sub

End Class
