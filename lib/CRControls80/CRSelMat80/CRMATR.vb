' Picks one registration (branch plus registration number) of a person in MATRICULA_EXTERNA for
' the company in CR_CodEmpresa, either typed into the two boxes or chosen from a list window. Both
' paths, and CR_SetPessoa, read through fLe. fLe joins the base query, the filters set by
' CR_Cadastro, CR_Pessoa, CR_Situacao and CR_Candidato, and a per-call condition, then hands the
' rows to sResponde. sResponde keeps the first row in the m* fields, read through the CR_o*
' properties, and raises Resposta(True); otherwise it clears them and raises Resposta(False).
' CR_DBConexao and CR_CodEmpresa must be set, and CR_Inicializa called, before the first search.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Windows.Forms

Namespace CRSelMat80

    ''' <summary>
    ''' Person selector: the user types branch and registration number (or picks a person from the
    ''' list); the control reads MATRICULA_EXTERNA of the company and raises Resposta(True) with the
    ''' CR_o* values filled, or Resposta(False) when nobody matches. CR77Lib's CR_fStartMATRIC sets
    ''' the CR_DB*, CR_CodEmpresa and filter properties from MATRIC and calls CR_Inicializa.
    ''' </summary>
    Public Class CRMATR
        Inherits VBLibrary.VB6UserControl

        Public Event Resposta(ByVal Status As Boolean)
        Public Event Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)

        ''' <summary>
        ''' The only ? here is the company, so fLe passes CR_CodEmpresa first and the condition's
        ''' own markers after it. The LEFT JOIN keeps registrations that have no PESSOA_PESS row;
        ''' their pesNomeExtenso and pesTipoPessoa come back null, and fTexto turns them into empty
        ''' strings.
        ''' </summary>
        Private Const SQL_BASE As String = "SELECT mteCodPessoa, mteNroFilial, mteNroMatrExterno, mteCodAgrupMatr, mteNomeExtenso, pesNomeExtenso, pesTipoPessoa" &
            " FROM MATRICULA_EXTERNA LEFT JOIN PESSOA_PESS ON pesCodPessoa = mteCodPessoa WHERE mteCodEmpresa = ?"

        Private ReadOnly mQuadro As New GroupBox()
        Private ReadOnly txFilial As New TextBox()
        Private ReadOnly txMatricula As New TextBox()
        Private ReadOnly cmdBusca As New Button()
        Private ReadOnly lblNome As New Label()

        ''' <summary>
        ''' The person last answered; mCodPessoa 0 means none, which sBuscaDigitada relies on to
        ''' tell whether the typed registration is already shown.
        ''' </summary>
        Private mCodPessoa As Integer
        Private mMatricula As Integer
        Private mNroFilial As Integer
        Private mNomePessoa As String = ""
        Private mTpPessoa As String = ""
        Private mCodAgrupMatr As String = ""
        ''' <summary>
        ''' Only sBuscaDigitada and sSelecionaDaLista check this; CR_SetPessoa still answers while
        ''' the fields are locked.
        ''' </summary>
        Private mBloqueado As Boolean
        Private mPermiteSelecao As Boolean = True
        Private mBackStyle As VBLibrary.VB6BackStyleConstants = VBLibrary.VB6BackStyleConstants.vbOpaque

        Public Property CR_DBClasse As Short
        Public Property CR_DBConexao As ADODB.Connection
        Public Property CR_CodEmpresa As String = ""
        ''' <summary>Non-zero lets candidates in when every registration is offered.</summary>
        Public Property CR_Candidato As Short
        Public Property CR_Cadastro As crEnumTipoCadastro
        Public Property CR_Pessoa As crEnumTipoPessoa
        Public Property CR_Situacao As crEnumUltimaSituacao
        Public Property ScaleMode As VBLibrary.VBRUN.ScaleModeConstants

        Public Sub New()
            MyBase.New()
            mQuadro.Text = "Seleção Individual"
            mQuadro.Dock = DockStyle.Fill
            Dim lblFilial As New Label() With {.Text = "Filial", .AutoSize = True, .Location = New Point(8, 22)}
            txFilial.SetBounds(8, 38, 48, 20)
            Dim lblMatricula As New Label() With {.Text = "Matrícula", .AutoSize = True, .Location = New Point(62, 22)}
            txMatricula.SetBounds(62, 38, 80, 20)
            cmdBusca.Text = "..."
            cmdBusca.SetBounds(146, 37, 26, 22)
            lblNome.SetBounds(178, 41, 228, 16)
            lblNome.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            lblNome.AutoEllipsis = True
            mQuadro.Controls.AddRange(New Control() {lblFilial, txFilial, lblMatricula, txMatricula, cmdBusca, lblNome})
            Me.Controls.Add(mQuadro)
            AddHandler txMatricula.KeyDown, AddressOf sTeclaMatricula
            ' A search runs on Enter in the registration box and when either box loses focus after
            ' validation; the branch box triggers it only once a registration has been typed.
            AddHandler txMatricula.Validated, Sub() sBuscaDigitada()
            AddHandler txFilial.Validated, Sub() If Trim(txMatricula.Text) <> "" Then sBuscaDigitada()
            AddHandler cmdBusca.Click, Sub() sSelecionaDaLista()
        End Sub

        Public Property CR_TituloQuadro() As String
            Get
                Return mQuadro.Text
            End Get
            Set(ByVal value As String)
                mQuadro.Text = value
            End Set
        End Property

        ''' <summary>Whether the list of persons (the "..." button) is offered.</summary>
        Public Property CR_PermiteSelecao() As Boolean
            Get
                Return mPermiteSelecao
            End Get
            Set(ByVal value As Boolean)
                mPermiteSelecao = value
                cmdBusca.Visible = value
            End Set
        End Property

        ''' <summary>Locks the fields: the person shown can no longer be changed.</summary>
        Public Property CR_iBloqueado() As Boolean
            Get
                Return mBloqueado
            End Get
            Set(ByVal value As Boolean)
                mBloqueado = value
                ' ReadOnly keeps the boxes showing the person while refusing edits; the search
                ' routines also return early on mBloqueado, so leaving a box does nothing.
                txFilial.ReadOnly = value
                txMatricula.ReadOnly = value
                cmdBusca.Enabled = Not value
            End Set
        End Property

        Public Property BackStyle() As VBLibrary.VB6BackStyleConstants
            Get
                Return mBackStyle
            End Get
            Set(ByVal value As VBLibrary.VB6BackStyleConstants)
                mBackStyle = value
                If value = VBLibrary.VB6BackStyleConstants.vbTransparent Then Me.BackColor = Color.Transparent
            End Set
        End Property

        Public ReadOnly Property CR_oCodPessoa() As Integer
            Get
                Return mCodPessoa
            End Get
        End Property

        Public ReadOnly Property CR_oMatricula() As Integer
            Get
                Return mMatricula
            End Get
        End Property

        Public ReadOnly Property CR_oNroFilial() As Integer
            Get
                Return mNroFilial
            End Get
        End Property

        Public ReadOnly Property CR_oNomePessoa() As String
            Get
                Return mNomePessoa
            End Get
        End Property

        Public ReadOnly Property CR_oTpPessoaCodigo() As String
            Get
                Return mTpPessoa
            End Get
        End Property

        Public ReadOnly Property CR_oCodAgrupMatr() As String
            Get
                Return mCodAgrupMatr
            End Get
        End Property

        ''' <summary>Checks that the selector can read (connection and company set) and clears it.</summary>
        Public Function CR_Inicializa() As Boolean
            ' Trim turns a Nothing company into an empty string, so both a missing company and a
            ' blank one stop here with error 5.
            If CR_DBConexao Is Nothing OrElse Trim(CR_CodEmpresa) = "" Then
                RaiseEvent Erro(5, "Seleção de matrícula sem conexão ou empresa.", "CRSelMat80.CRMATR.CR_Inicializa", 1)
                Return False
            End If
            CR_Reset()
            Return True
        End Function

        ''' <summary>Clears the fields and the person chosen.</summary>
        Public Sub CR_Reset()
            txFilial.Text = ""
            txMatricula.Text = ""
            ' sPreenche(Nothing) leaves the text boxes alone, which is why they are emptied first.
            sPreenche(Nothing)
        End Sub

        ''' <summary>Shows the registration of the given person and answers as a typed one would.</summary>
        Public Sub CR_SetPessoa(ByVal pCodPessoa As Integer)
            Try
                ' The filters still apply, so a person they exclude yields Resposta(False); when
                ' the person has several registrations, the first row returned is shown.
                sResponde(fLe(" AND mteCodPessoa = ?", pCodPessoa))
            Catch ex As Exception
                RaiseEvent Erro(Err.Number, ex.Message, "CRSelMat80.CRMATR.CR_SetPessoa", 1)
            End Try
        End Sub

        ' The filters asked for by CR_Cadastro, CR_Pessoa, CR_Situacao and CR_Candidato.
        Private Function fFiltros() As String
            Dim s As String = ""
            ' Candidates are kept out unless CR_Cadastro is 0 and CR_Candidato is non-zero; for
            ' example, CR_Cadastro = crTDFuncionario with CR_Candidato = 1 still excludes them.
            If CR_Cadastro = crEnumTipoCadastro.crTDFuncionario OrElse CR_Candidato = 0 Then s &= " AND (mteCandidato IS NULL OR mteCandidato = 0)"
            ' A null last situation counts as active; only '3' is left out.
            If CR_Situacao = crEnumUltimaSituacao.crAtivo Then s &= " AND (mteUltSituacao IS NULL OR mteUltSituacao <> '3')"
            ' Natural persons are those with a PESSOA_FISICA row for the same person code.
            If CR_Pessoa = crEnumTipoPessoa.FISICA Then s &= " AND EXISTS (SELECT 1 FROM PESSOA_FISICA WHERE pfiCodPessoa = mteCodPessoa)"
            Return s
        End Function

        ' Reads the registrations that match; each row is code, branch, number, group, name, type.
        Private Function fLe(ByVal pCondicao As String, ByVal ParamArray pValores() As Object) As List(Of String())
            Dim linhas As New List(Of String())
            Dim valores As New List(Of Object)
            ' The company always takes the first marker of SQL_BASE; & "" turns Nothing into an
            ' empty string.
            valores.Add(CR_CodEmpresa & "")
            valores.AddRange(pValores)
            ' pCondicao is appended last because callers pass either more AND conditions or an
            ' ORDER BY clause, and the filters must come before both.
            Dim rs As ADODB.Recordset = fAbre(CR_DBConexao, SQL_BASE & fFiltros() & pCondicao, valores.ToArray())
            Do While Not rs.EOF
                Dim nome As String = fTexto(rs.Fields("mteNomeExtenso").Value)
                ' The registration's own name wins; the person's name is used only when that one
                ' is empty.
                If nome = "" Then nome = fTexto(rs.Fields("pesNomeExtenso").Value)
                ' Row layout: 0 person code, 1 branch, 2 registration number, 3 group, 4 name, 5
                ' person type; sPreenche and the list window both index into it.
                linhas.Add(New String() {fTexto(rs.Fields("mteCodPessoa").Value), fTexto(rs.Fields("mteNroFilial").Value),
                    fTexto(rs.Fields("mteNroMatrExterno").Value), fTexto(rs.Fields("mteCodAgrupMatr").Value), nome,
                    fTexto(rs.Fields("pesTipoPessoa").Value)})
                rs.MoveNext()
            Loop
            ' The recordset is closed here, so callers only ever see the copied rows.
            rs.Close()
            Return linhas
        End Function

        Private Sub sPreenche(ByVal pLinha As String())
            If pLinha Is Nothing Then
                mCodPessoa = 0 : mNroFilial = 0 : mMatricula = 0
                mCodAgrupMatr = "" : mNomePessoa = "" : mTpPessoa = ""
                lblNome.Text = ""
            Else
                ' Val reads empty text as 0, so a row with a null number gives 0 rather than an
                ' error.
                mCodPessoa = CInt(Val(pLinha(0)))
                mNroFilial = CInt(Val(pLinha(1)))
                mMatricula = CInt(Val(pLinha(2)))
                mCodAgrupMatr = pLinha(3)
                mNomePessoa = pLinha(4)
                mTpPessoa = pLinha(5)
                ' The boxes are rewritten with the values as read, so they match the m* fields
                ' that the next sBuscaDigitada compares against.
                txFilial.Text = pLinha(1)
                txMatricula.Text = pLinha(2)
                lblNome.Text = pLinha(4)
            End If
        End Sub

        Private Sub sResponde(ByVal pLinhas As List(Of String()))
            If pLinhas.Count = 0 Then
                sPreenche(Nothing)
                ' The typed branch and number stay in the boxes, since sPreenche(Nothing) does not
                ' clear them, and the label shows the message instead of a name.
                lblNome.Text = "Matrícula não encontrada"
                RaiseEvent Resposta(False)
            Else
                sPreenche(pLinhas(0))
                RaiseEvent Resposta(True)
            End If
        End Sub

        Private Sub sTeclaMatricula(ByVal sender As Object, ByVal e As KeyEventArgs)
            If e.KeyCode = Keys.Enter Then
                ' Suppressing the key keeps the Enter from going on to the box as a KeyPress.
                e.SuppressKeyPress = True
                sBuscaDigitada()
            End If
        End Sub

        Private Sub sBuscaDigitada()
            If mBloqueado Then Exit Sub
            If Not IsNumeric(txFilial.Text) OrElse Not IsNumeric(txMatricula.Text) Then Exit Sub
            ' The same registration already shown is not read again.
            If mCodPessoa <> 0 AndAlso mNroFilial = Val(txFilial.Text) AndAlso mMatricula = Val(txMatricula.Text) Then Exit Sub
            Try
                ' The two values fill the markers after the company's, in the order they appear in
                ' the condition.
                sResponde(fLe(" AND mteNroFilial = ? AND mteNroMatrExterno = ?", CInt(Val(txFilial.Text)), CInt(Val(txMatricula.Text))))
            Catch ex As Exception
                RaiseEvent Erro(Err.Number, ex.Message, "CRSelMat80.CRMATR", 1)
            End Try
        End Sub

        Private Sub sSelecionaDaLista()
            If mBloqueado Then Exit Sub
            Try
                Dim leitura As Func(Of Boolean, List(Of String())) =
                    Function(pAlfa As Boolean)
                        Dim linhas As New List(Of String())
                        ' An ORDER BY used as the condition adds no markers, so only the company
                        ' is passed.
                        For Each l As String() In fLe(If(pAlfa, " ORDER BY mteNomeExtenso", " ORDER BY mteNroFilial, mteNroMatrExterno"))
                            linhas.Add(New String() {l(1), l(2), l(4), l(0)})
                        Next
                        Return linhas
                    End Function
                Using janela As New CRPLst80.PLJanela(mQuadro.Text, New String() {"Filial", "Matrícula", "Nome", "Código"}, leitura, True, True)
                    If janela.ShowDialog(Me.FindForm()) = DialogResult.OK Then
                        ' Escolha(3) is the Código column of the row built above; reading again by
                        ' person code sends the choice through the same filters and sResponde as a
                        ' typed one.
                        sResponde(fLe(" AND mteCodPessoa = ?", CInt(Val(janela.Escolha(3)))))
                    End If
                End Using
            Catch ex As Exception
                RaiseEvent Erro(Err.Number, ex.Message, "CRSelMat80.CRMATR", 1)
            End Try
        End Sub

    End Class

End Namespace
