' Reads rows of PARAMCALC for one company code into properties, one row at a time, filtered by
' competence, either a single value or an inclusive range, and by pclValidFolha, and optionally by
' folha code and characteristic. MontaSet builds and runs the query and loads the first row,
' LeProximo advances, and both copy columns through sMoveDados, which turns nulls into empty
' strings or zero. Results are reported through Retorno using the Etiquetas80.eRetorno values
' rather than raised. Filter inputs must be set before MontaSet; several of them are write-only
' and cannot be read back.
Option Strict Off
Option Explicit On
Friend Class oParamCalculo
    Implements IDisposable

    '-- Propriedade de Classe para Conexão --------
    Private mvarCn As ADODB.Connection
    'Leitura
    Private mvarDset As ADODB.Recordset
    'Controle
    Private mvarRetorno As Short
    Private mvarTipoBanco As Short
    '-- Propriedades públicas da coluna -----------
    Private mpclCodEmpresa As String
    ''' <summary>
    ''' Text filter fields are also overwritten by each loaded row, so a second MontaSet after
    ''' reading filters on the last row's values unless they are set again.
    ''' </summary>
    Private mpclCodFolha As String
    Private mpclDataCompetencia As Integer
    Private mpclDtInicVigencia As String
    Private mpclDtFimVigencia As String
    ''' <summary>
    ''' ValidFolha is always part of the WHERE and CaracFolha only when IdEspecif is 1; both are
    ''' then replaced by the loaded row's values.
    ''' </summary>
    Private mpclCaracFolha As Short
    Private mpclValidFolha As Short
    Private mpclDataPagto As String
    Private mpclDataCompetComplem As String
    Private mpclReserva As String

    '-- Propriedades Paremtros de Porceso -----------
    'Variaveis Booleanas...
    Private mpclIdEspecif As Short
    ''' <summary>
    ''' Treated as flags: only the value 1 switches on the range filter (IntervCompet) or the folha
    ''' code and characteristic filter (IdEspecif); 0, the default, or any other value leaves them
    ''' off.
    ''' </summary>
    Private mpclIntervCompet As Short
    'Integer...
    Private mpclCompetInicial As Integer
    ''' <summary>
    ''' Inclusive bounds used with BETWEEN when IntervCompet is 1; for example CompetInicial 3 and
    ''' CompetFinal 5 match competence 3, 4 and 5.
    ''' </summary>
    Private mpclCompetFinal As Integer

    '-- Propriedades de Gets e Sets ---------------
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mpclCodEmpresa
        End Get
        Set(ByVal Value As String)
            mpclCodEmpresa = Value
        End Set
    End Property
    Public Property CodFolha() As String
        Get
            CodFolha = mpclCodFolha
        End Get
        Set(ByVal Value As String)
            mpclCodFolha = Value
        End Set
    End Property
    ''' <summary>
    ''' Write-only, so the bounds cannot be read back; they matter only when IntervCompet is 1.
    ''' </summary>
    Public WriteOnly Property CompetFinal() As Integer
        Set(ByVal Value As Integer)
            mpclCompetFinal = Value
        End Set
    End Property
    Public WriteOnly Property CompetInicial() As Integer
        Set(ByVal Value As Integer)
            mpclCompetInicial = Value
        End Set
    End Property
    ''' <summary>
    ''' Used in the equality filter when IntervCompet is not 1, and afterwards holds the competence
    ''' of the loaded row, with 0 for a null.
    ''' </summary>
    Public Property DataCompetencia() As Integer
        Get
            DataCompetencia = mpclDataCompetencia
        End Get
        Set(ByVal Value As Integer)
            mpclDataCompetencia = Value
        End Set
    End Property
    Public Property DtInicVigencia() As String
        Get
            DtInicVigencia = mpclDtInicVigencia
        End Get
        Set(ByVal Value As String)
            mpclDtInicVigencia = Value
        End Set
    End Property
    Public Property DtFimVigencia() As String
        Get
            DtFimVigencia = mpclDtFimVigencia
        End Get
        Set(ByVal Value As String)
            mpclDtFimVigencia = Value
        End Set
    End Property
    ''' <summary>
    ''' Write-only switch; set it to 1 before MontaSet to add CodFolha and CaracFolha to the filter.
    ''' </summary>
    Public WriteOnly Property IdEspecif() As Short
        Set(ByVal Value As Short)
            mpclIdEspecif = Value
        End Set
    End Property
    Public Property CaracFolha() As Short
        Get
            CaracFolha = mpclCaracFolha
        End Get
        Set(ByVal Value As Short)
            mpclCaracFolha = Value
        End Set
    End Property
    Public WriteOnly Property IntervCompet() As Short
        Set(ByVal Value As Short)
            mpclIntervCompet = Value
        End Set
    End Property
    Public Property ValidFolha() As Short
        Get
            ValidFolha = mpclValidFolha
        End Get
        Set(ByVal Value As Short)
            mpclValidFolha = Value
        End Set
    End Property
    Public Property DataPagto() As String
        Get
            DataPagto = mpclDataPagto
        End Get
        Set(ByVal Value As String)
            mpclDataPagto = Value
        End Set
    End Property
    Public Property DataCompetComplem() As String
        Get
            DataCompetComplem = mpclDataCompetComplem
        End Get
        Set(ByVal Value As String)
            mpclDataCompetComplem = Value
        End Set
    End Property
    Public Property Reserva() As String
        Get
            Reserva = mpclReserva
        End Get
        Set(ByVal Value As String)
            mpclReserva = Value
        End Set
    End Property
    ''' <summary>
    ''' Only MontaSet's Nothing check uses this connection; the query itself runs on
    ''' CR77LibLogin.HSIS.BDConexao.
    ''' </summary>
    Public Property BD() As ADODB.Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            mvarCn = Value
        End Set
    End Property
    ''' <summary>
    ''' Check after MontaSet and after each LeProximo; DadoNaoEncontrado marks an empty result or
    ''' the end of the rows.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property
    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property

    '-----------------------------------------------------------------------------------
    ' Monta Os Sets...
    '-----------------------------------------------------------------------------------
    Public Sub MontaSet()
        ' The query always filters on pclCodEmpresa and pclValidFolha, doubling any single quote
        ' in text values (CodEmpresa O'K becomes 'O''K'); competence is matched by equality or by
        ' BETWEEN, and the folha filters are added only when IdEspecif is 1. Rows come ordered by
        ' pclCodFolha, then pclDtInicVigencia.
        Dim Sql As String

10000:  Sql = ""
10005:  If mvarCn Is Nothing Then
10010:      VBLibrary.VB6Methods.MsgBox6("oParamCalculo:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
10015:      mvarRetorno = Etiquetas80.eRetorno.TrataErro
10020:  Else
10030:      On Error GoTo L0
10035:      If Not mvarDset Is Nothing Then
                ' An earlier recordset is closed and dropped before reopening, so reading restarts
                ' from the first row.
                mvarDset.Close()
                mvarDset = Nothing
            End If
10040:      Sql = "SELECT * "
10045:      Sql = Sql & " FROM PARAMCALC WHERE "
10050:      Sql = Sql & " pclCodEmpresa ='" & Replace(mpclCodEmpresa, "'", "''") & "'"

10055:      If mpclIntervCompet = 1 Then
10060:          Sql = Sql & " AND pclDataCompetencia BETWEEN " & CStr(mpclCompetInicial) & " AND " & CStr(mpclCompetFinal)
10065:      Else
10070:          Sql = Sql & " AND pclDataCompetencia = " & CStr(mpclDataCompetencia)
10075:      End If

10080:      Sql = Sql & " AND pclValidFolha =" & CStr(mpclValidFolha)

10085:      If mpclIdEspecif = 1 Then
10090:          Sql = Sql & " AND pclCodFolha ='" & Replace(mpclCodFolha, "'", "''") & "'"
10095:          Sql = Sql & " AND pclCaracFolha =" & CStr(mpclCaracFolha)
10100:      End If

10105:      Sql = Sql & " ORDER BY pclCodFolha ASC, pclDtInicVigencia ASC"

10110:      mvarDset = CR77LibLogin.HSIS.BDConexao.Execute(Sql)
10115:      If mvarDset.EOF Then
10120:          mvarRetorno = Etiquetas80.eRetorno.DadoNaoEncontrado
10125:      Else
10135:          Call sMoveDados()
10140:      End If
10145:      GoTo TrataSaida
' Any error from closing, querying or loading ends here; Retorno becomes TrataErro and
' oErr.CR_TrataErros reports it.
L0:
10150:      oErr.CR_TrataErros(Err.Number, Err.Description, eTpMsgProg.MsgSis, "Método: MontaSet")
10155:      mvarRetorno = Etiquetas80.eRetorno.TrataErro
10160:  End If
' Common exit for the missing-connection, success and error paths.
TrataSaida:
        Exit Sub
    End Sub

    '-----------------------------------------------------------------------------------
    ' Move os dados para variáveis...
    '-----------------------------------------------------------------------------------
    Private Sub sMoveDados()

10000:

10005:  On Error GoTo L0

10010:  If mvarDset Is Nothing Then
10015:      mvarRetorno = Etiquetas80.eRetorno.DadoNaoEncontrado
10020:      Exit Sub
10030:  ElseIf mvarDset.EOF Then
10035:      mvarRetorno = Etiquetas80.eRetorno.DadoNaoEncontrado
10040:      Exit Sub
10045:  End If

10050:  If IsDBNull(mvarDset.Fields("pclCodEmpresa").Value) Then
10055:      mpclCodEmpresa = ""
10060:  Else
10065:      mpclCodEmpresa = CStr(mvarDset.Fields("pclCodEmpresa").Value)
10070:  End If

10075:  If IsDBNull(mvarDset.Fields("pclCodFolha").Value) Then
10080:      mpclCodFolha = ""
10085:  Else
10090:      mpclCodFolha = CStr(mvarDset.Fields("pclCodFolha").Value)
10095:  End If

10100:  If IsDBNull(mvarDset.Fields("pclDataCompetencia").Value) Then
10105:      mpclDataCompetencia = 0
10110:  Else
10115:      mpclDataCompetencia = CInt(mvarDset.Fields("pclDataCompetencia").Value)
10120:  End If

10125:  If IsDBNull(mvarDset.Fields("pclDtInicVigencia").Value) Then
10130:      mpclDtInicVigencia = ""
10135:  Else
10140:      mpclDtInicVigencia = CStr(mvarDset.Fields("pclDtInicVigencia").Value)
10145:  End If

10150:  If IsDBNull(mvarDset.Fields("pclDtFimVigencia").Value) Then
10155:      mpclDtFimVigencia = ""
10160:  Else
10165:      mpclDtFimVigencia = CStr(mvarDset.Fields("pclDtFimVigencia").Value)
10170:  End If

10175:  If IsDBNull(mvarDset.Fields("pclCaracFolha").Value) Then
10180:      mpclCaracFolha = 0
10185:  Else
10190:      mpclCaracFolha = CShort(mvarDset.Fields("pclCaracFolha").Value)
10195:  End If

10200:  If IsDBNull(mvarDset.Fields("pclValidFolha").Value) Then
10205:      mpclValidFolha = 0
10210:  Else
10215:      mpclValidFolha = CShort(mvarDset.Fields("pclValidFolha").Value)
10220:  End If

10225:  If IsDBNull(mvarDset.Fields("pclDataPagto").Value) Then
10230:      mpclDataPagto = ""
10235:  Else
10240:      mpclDataPagto = CStr(mvarDset.Fields("pclDataPagto").Value)
10245:  End If

10250:  If IsDBNull(mvarDset.Fields("pclDataCompetComplem").Value) Then
10255:      mpclDataCompetComplem = ""
10260:  Else
10265:      mpclDataCompetComplem = CStr(mvarDset.Fields("pclDataCompetComplem").Value)
10270:  End If

10275:  If IsDBNull(mvarDset.Fields("pclReserva").Value) Then
10280:      mpclReserva = ""
10285:  Else
10290:      mpclReserva = CStr(mvarDset.Fields("pclReserva").Value)
10295:  End If

10300:  mvarRetorno = Etiquetas80.eRetorno.SemErro
10305:  GoTo TrataSaida

' Reached on a runtime error such as a missing column or a value CInt or CShort cannot convert;
' fields copied before the error keep their new values.
L0:
10315:  oErr.CR_TrataErros(Err.Number, Err.Description, eTpMsgProg.MsgSis, "Método: MoveDados")
10320:  mvarRetorno = Etiquetas80.eRetorno.TrataErro

TrataSaida:
10325:  Exit Sub

    End Sub

    '-----------------------------------------------------------------------------------
    ' Leitura da próxima linha do set...
    '-----------------------------------------------------------------------------------
    Public Sub LeProximo()

10000:  On Error Resume Next

10005:  If mvarDset Is Nothing Then
10010:      mvarRetorno = Etiquetas80.eRetorno.DadoNaoEncontrado
10015:      Exit Sub
10020:  End If
10025:  mvarDset.MoveNext()

10030:  If mvarDset.EOF Then
10035:      mvarRetorno = Etiquetas80.eRetorno.DadoNaoEncontrado
10040:      Exit Sub
10045:  End If

10050:  Call sMoveDados()
    End Sub

    '-----------------------------------------------------------------------------------
    ' Inicialização e Finalização
    '-----------------------------------------------------------------------------------
    Private Sub Class_Initialize_VB6()
        mvarCn = Nothing
        mvarDset = Nothing
    End Sub
    ''' <summary>
    ''' Closes the recordset without checking its state, relying on On Error Resume Next if it is
    ''' already closed; the connection reference is left as it is.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
10000:  On Error Resume Next
10005:  If Not mvarDset Is Nothing Then mvarDset.Close()
10010:  mvarDset = Nothing
    End Sub
    ''' <summary>
    ''' Only the company, folha and mpclReserva text fields are blanked; the other string fields
    ''' stay Nothing until a row is loaded, and the numeric filters start at 0, leaving both flag
    ''' filters off.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        'Inicializa as variáveis locais
        mpclCodEmpresa = ""
        mpclCodFolha = ""
        mpclReserva = ""
        Class_Initialize_VB6()
    End Sub

#Region "IDisposable Support"
    ''' <summary>
    ''' Only the recordset is released; the connection held in BD is not closed here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted, so each call repeats the same cleanup.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
