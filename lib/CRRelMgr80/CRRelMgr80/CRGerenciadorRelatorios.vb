Imports System.Collections.Generic
Imports System.Linq
Imports CrystalRenderer

Namespace CRRelMgr80

    ''' <summary>
    ''' Report manager: the form sets the report file, formulas, selection and window, logs on and runs
    ''' it with Action (1 screen, 2 printer) or Exporta (to PrintFileName). The run is handed to the
    ''' report engine; a failure returns False with CodErro and MsgErro set.
    ''' </summary>
    Public Class CRGerenciadorRelatorios

        Private Const PREFIXO_CONEXAO As String = "###"
        Private Const PREFIXO_IMAGEM As String = "@@@"

        Private ReadOnly mFormulas As New SortedDictionary(Of Integer, String)
        Private mTitulo As String = ""
        Private mTipoConexao As String = ""
        Private mImagemEspera As String = ""
        Private mFonteDados As String = ""
        Private mUsuario As String = ""
        Private mCodErro As Integer
        Private mMsgErro As String = ""

        Public Property ReportFileName As String = ""
        Public Property SelectionFormula As String = ""
        Public Property SubreportToChange As String = ""
        Public Property PrintFileName As String = ""
        Public Property PrintFormatType As crExpFormatType
        Public Property WindowShowGroupTree As Boolean
        Public Property WindowShowPrintSetupBtn As Boolean
        Public Property WindowTop As Integer
        Public Property WindowLeft As Integer
        Public Property WindowWidth As Integer
        Public Property WindowHeight As Integer

        ''' <summary>
        ''' The preview window's title. "###" followed by the database class digit, the method digit
        ''' and the connection string tells the connection the report reads through; "@@@" followed
        ''' by a file names the picture shown while it loads. Anything else is the title.
        ''' </summary>
        Public Property WindowTitle() As String
            Get
                Return mTitulo
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                If value.StartsWith(PREFIXO_CONEXAO) Then
                    mTipoConexao = fTipoConexao(value.Substring(PREFIXO_CONEXAO.Length))
                ElseIf value.StartsWith(PREFIXO_IMAGEM) Then
                    mImagemEspera = value.Substring(PREFIXO_IMAGEM.Length)
                Else
                    mTitulo = value
                End If
            End Set
        End Property

        Public ReadOnly Property CodErro() As Integer
            Get
                Return mCodErro
            End Get
        End Property

        Public ReadOnly Property MsgErro() As String
            Get
                Return mMsgErro
            End Get
        End Property

        ' Only the kind of connection is kept: the connection string may carry a password.
        Private Shared Function fTipoConexao(ByVal pDados As String) As String
            Dim nomes() As String = {"Access", "Oracle", "SQL Server", "PostgreSQL", "HANA"}
            If pDados.Length < 2 OrElse Not Char.IsDigit(pDados(0)) Then Return "indefinida"
            Dim classe As Integer = AscW(pDados(0)) - AscW("0"c)
            Return "classe " & classe & If(classe < nomes.Length, " (" & nomes(classe) & ")", "") & ", método " & pDados(1)
        End Function

        ''' <summary>Sets formula number pN ("Nome= valor"); without a number it goes after the others.</summary>
        Public Sub SetFormula(ByVal pFormula As String, Optional ByVal pN As Short = -1)
            Dim n As Integer = pN
            If n < 0 Then n = If(mFormulas.Count = 0, 0, mFormulas.Keys.Max() + 1)
            mFormulas(n) = pFormula
        End Sub

        ''' <summary>The data source and user the report logs on with (the password is not kept).</summary>
        Public Function LogOnServer(ByVal pDSN As String, ByVal pUser As String, ByVal pPwd As String) As Boolean
            mFonteDados = If(pDSN, "")
            mUsuario = If(pUser, "")
            Return True
        End Function

        ''' <summary>Forgets the report, formulas, selection, title and export settings.</summary>
        Public Sub Reset()
            mFormulas.Clear()
            ReportFileName = ""
            SelectionFormula = ""
            PrintFileName = ""
            PrintFormatType = 0
            mTitulo = ""
            mImagemEspera = ""
            mCodErro = 0
            mMsgErro = ""
            ClearSubRelatorios()
        End Sub

        Public Sub ClearSubRelatorios()
            SubreportToChange = ""
        End Sub

        ''' <summary>Runs the report: 1 to the screen, 2 to the printer.</summary>
        Public Function Action(ByVal pModo As Short) As Boolean
            Return fExecuta(If(pModo = 2, DestinoRelatorio.Impressora, DestinoRelatorio.Tela), "")
        End Function

        ''' <summary>Exports the report to PrintFileName in PrintFormatType; pMostra also shows it.</summary>
        Public Function Exporta(ByVal pMostra As Boolean) As Boolean
            If Trim(PrintFileName) = "" Then Return fErro(20510, "Arquivo de exportação não informado.")
            Return fExecuta(If(pMostra, DestinoRelatorio.Tela, DestinoRelatorio.Arquivo), PrintFileName)
        End Function

        Private Function fErro(ByVal pCod As Integer, ByVal pMsg As String) As Boolean
            mCodErro = pCod
            mMsgErro = pMsg
            Return False
        End Function

        Private Function fExecuta(ByVal pDestino As DestinoRelatorio, ByVal pArquivo As String) As Boolean
            mCodErro = 0
            mMsgErro = ""
            If Trim(ReportFileName) = "" Then Return fErro(20504, "Nome do relatório não informado.")
            Dim t As New TrabalhoRelatorio()
            t.ArquivoRelatorio = ReportFileName
            t.Titulo = mTitulo
            t.Formulas.AddRange(mFormulas.Values)
            t.Selecao = SelectionFormula
            t.SubRelatorio = SubreportToChange
            t.TipoConexao = mTipoConexao
            t.FonteDados = mFonteDados
            t.Usuario = mUsuario
            t.Destino = pDestino
            t.ArquivoSaida = pArquivo
            t.Janela = New System.Drawing.Rectangle(WindowLeft, WindowTop, WindowWidth, WindowHeight)
            t.SeparadoPorVirgulas = (pArquivo <> "" AndAlso PrintFormatType = crExpFormatType.crExpFormatTypeComSeparadorDeVirgulas)
            Try
                Renderizador.Renderiza(t)
            Catch ex As Exception
                Return fErro(Err.Number, ex.Message)
            End Try
            Return True
        End Function

    End Class

End Namespace
