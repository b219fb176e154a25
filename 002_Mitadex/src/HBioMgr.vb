' HBioMgr keeps one set of database and station settings, loaded through SetPropertyes or the
' individual properties, and passes the database ones to frmBioMgr right before opening it as a
' modal dialog. Once the dialog closes, callers read its results through vStrReturn and
' vByteReturn. RsUtil turns an ADODB recordset into an ADTG byte array and back again. Core adds
' an AssemblyResolve handler, at most once, that loads a requested assembly from an embedded
' manifest resource named "[SimpleName.dll]".
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Reflection
Imports Microsoft.VisualBasic.CallType
Imports VBLibrary.FuncoesGerais
Imports System.Data.SqlClient

Public Class HBioMgr

    ''' <summary>
    ''' Carries the settings in and out as one unit: SetPropertyes copies each field into its
    ''' matching property, and getPropertyes fills a new one from them, with DefaultUserName mapped
    ''' to CR_DefUserID.
    ''' </summary>
    Public Structure structHsis
        Public BDClasse As Integer
        Public BDCnxString As String
        Public BDConexao As ADODB.Connection
        Public CodEmpresa As String
        Public DefaultUserName As String
        Public NomeEstacao As String
        Public NroModulo As Integer
    End Structure

    ''' <summary>
    ''' Each instance starts with its own unopened connection, and CR_BDConexao or SetPropertyes can
    ''' replace it with the caller's connection.
    ''' </summary>
    Private mCon As ADODB.Connection = New ADODB.Connection
    Private mSysAdmin As Boolean
    Private mNroEstacao As Integer
    Private mUsrID As String
    Private mUsrNivel As Integer
    Private mConectString As String
    Private mTipoBD As Integer
    Private mNomeEstacao As String
    Private mCodEmpresa As String
    Private mNroModulo As Integer
    Private mDefUserID As String
    Private mUsuarioControle As Integer
    Private mUsuarioAtual As String
    Private oErro As CRErro80.CRGerenciadorDeErros
    ''' <summary>
    ''' Shared across all instances, so it holds the connection from the latest showDialog call on
    ''' any of them.
    ''' </summary>
    Public Shared BDConexaoForm As ADODB.Connection

    Public Property CR_BDCnxStr() As String
        Get
            Return mConectString
        End Get
        Set(ByVal Value As String)
            mConectString = Value
        End Set
    End Property

    Public Property CR_BDConexao() As ADODB.Connection
        Get
            Return mCon
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCon = Value
        End Set
    End Property

    Public Property CR_BDClasse() As Integer
        Get
            Return mTipoBD
        End Get
        Set(ByVal Value As Integer)
            mTipoBD = Value
        End Set
    End Property

    Public Property CR_NroEstacao() As Integer
        Get
            Return mNroEstacao
        End Get
        Set(ByVal Value As Integer)
            mNroEstacao = Value
        End Set
    End Property

    Public Property CR_UsuarioControle() As Integer
        Get
            Return mUsuarioControle
        End Get
        Set(ByVal Value As Integer)
            mUsuarioControle = Value
        End Set
    End Property
    Public Property CR_NroModulo() As Integer
        Get
            Return mNroModulo
        End Get
        Set(ByVal Value As Integer)
            mNroModulo = Value
        End Set
    End Property

    Public Property CR_NomeEstacao() As String
        Get
            Return mNomeEstacao
        End Get
        Set(ByVal Value As String)
            mNomeEstacao = Value
        End Set
    End Property

    Public Property CR_CodEmpresa() As String
        Get
            Return mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public Property CR_DefUserID() As String
        Get
            Return mDefUserID
        End Get
        Set(ByVal Value As String)
            mDefUserID = Value
        End Set
    End Property

    ''' <summary>
    ''' Any exception is swallowed, and the function then returns the default DialogResult, which is
    ''' None.
    ''' </summary>
    Public Function showDialog(Optional pIUP As Integer = 0, Optional pSetBar As String = "222222000") As DialogResult
        Try
            Dim f = New frmBioMgr
            ' The connection, database class, connection string and IUP value are all assigned
            ' before ShowDialog so the form already has them when it loads.
            HBioMgr.BDConexaoForm = Me.CR_BDConexao
            frmBioMgr.BDConexaoForm = BDConexaoForm
            frmBioMgr.BDClassForm = CR_BDClasse
            frmBioMgr.BDCnxStrForm = CR_BDCnxStr
            frmBioMgr.IUP = pIUP
            Return f.ShowDialog
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Tests whether the Suprema.UFScanner component can be created. Any exception while
    ''' constructing it, such as a missing assembly or driver, yields False.
    ''' </summary>
    Public Function DissollelorInstalado() As Boolean
        DissollelorInstalado = False
        Dim oScan
        Try
            oScan = New Suprema.UFScanner
            DissollelorInstalado = True
        Catch exc As Exception
            DissollelorInstalado = False
        Finally
            oScan = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Only the seven structure fields are copied. CR_NroEstacao and CR_UsuarioControle keep their
    ''' current values.
    ''' </summary>
    Public Sub SetPropertyes(ByVal Hsis As structHsis)
        CR_BDClasse = Hsis.BDClasse
        CR_BDCnxStr = Hsis.BDCnxString
        CR_BDConexao = Hsis.BDConexao
        CR_CodEmpresa = Hsis.CodEmpresa
        CR_DefUserID = Hsis.DefaultUserName
        CR_NomeEstacao = Hsis.NomeEstacao
        CR_NroModulo = Hsis.NroModulo
    End Sub

    ''' <summary>
    ''' The structure comes back boxed as Object, so the caller has to cast it to structHsis before
    ''' reading its fields.
    ''' </summary>
    Public Function getPropertyes() As Object
        Return New structHsis With {.BDClasse = CR_BDClasse,
                                    .BDCnxString = CR_BDCnxStr,
                                    .BDConexao = CR_BDConexao,
                                    .CodEmpresa = CR_CodEmpresa,
                                    .DefaultUserName = CR_DefUserID,
                                    .NomeEstacao = CR_NomeEstacao,
                                    .NroModulo = CR_NroModulo
        }
    End Function

    ''' <summary>
    ''' Reads the value frmBioMgr holds after the dialog has closed. If reading it throws, the
    ''' getter returns Nothing.
    ''' </summary>
    Public ReadOnly Property vStrReturn As String()
        Get
            Try
                Return frmBioMgr.vStrReturn
            Catch
            End Try
        End Get
    End Property

    Public ReadOnly Property vByteReturn As Byte()()
        Get
            Try
                Return frmBioMgr.vByteReturn
            Catch
            End Try
        End Get
    End Property
End Class

Public NotInheritable Class RsUtil
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Saves the recordset in ADO's binary ADTG format into an in-memory stream and returns
    ''' data.Size bytes read from that stream.
    ''' </summary>
    Public Shared Function SerializeRs(rs As ADODB.Recordset) As Byte()
        Dim data As ADODB.Stream = New ADODB.Stream()
        rs.Save(data, ADODB.PersistFormatEnum.adPersistADTG)
        Return CType(data.Read(data.Size), Byte())
    End Function

    ''' <summary>
    ''' Reverses SerializeRs. The bytes go into a binary stream that is rewound to position 0,
    ''' because Recordset.Open reads from the current position.
    ''' </summary>
    Public Shared Function DeserializeRs(data As Byte()) As ADODB.Recordset
        Dim stream As ADODB.Stream = New ADODB.Stream()
        stream.Open()
        stream.Type = StreamTypeEnum.adTypeBinary
        stream.Write(data)
        stream.Position = 0

        ' Load the stream into a new Recordset object.
        Dim rs As Recordset = New ADODB.Recordset()
        rs.Open(stream)

        Return rs
    End Function
End Class

Public Module Core

    ''' <summary>
    ''' Set once the handler is attached, so repeated EnsureInitialized calls do not add duplicate
    ''' handlers.
    ''' </summary>
    Private _initialized As Boolean

#Region "Métodos Compartilhados"

    Public Sub EnsureInitialized()
        If Not _initialized Then
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, _
            AddressOf AssemblyResolve
            _initialized = True
        End If
    End Sub

    Private Function AssemblyResolve(sender As Object, e As System.ResolveEventArgs) As Reflection.Assembly
        ' The embedded resource name is built from the simple name of the requested assembly.
        Dim dllName As String = String.Format("[{0}.dll]", e.Name.Split(","c)(0))
        Dim execAssembly As Assembly = Assembly.GetExecutingAssembly()
        Using resourceStream As IO.Stream = execAssembly.GetManifestResourceStream(dllName)
            If resourceStream IsNot Nothing Then
                Return System.Reflection.Assembly.Load(ToBytes(resourceStream))
            End If
            ' Returning Nothing tells the runtime this handler could not supply the assembly.
            Return Nothing
        End Using
    End Function

    Private Function ToBytes(instance As IO.Stream) As Byte()
        ' When the stream can seek, its length pre-sizes the memory stream; otherwise capacity
        ' starts at 0 and grows as data is written.
        Dim length = If(instance.CanSeek, Convert.ToInt32(instance.Length), 0)
        Using ms As New IO.MemoryStream(length)
            Dim bytesRead As Integer
            ' VB array bounds are inclusive, so this buffer holds 4097 bytes. The loop stops after
            ' the first read that returns 0, and writing those zero bytes changes nothing.
            Dim buffer As Byte() = New Byte(4096) {}
            Do
                bytesRead = instance.Read(buffer, 0, buffer.Length)
                ms.Write(buffer, 0, bytesRead)
            Loop While bytesRead > 0
            Return ms.ToArray()
        End Using
    End Function
#End Region

End Module
