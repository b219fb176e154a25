' Lets the user pick one company from a drop-down list filled from the EMPRESA table. CR_Carrega
' reads the companies, skipping those whose empReserva is '1', and shows each one as code, " - ",
' name. A user level above 0 limits the list to the companies linked to CR_UserID. A change of
' selection, made by the user or by setting CR_CodEmpresa, splits the chosen item back into code
' and name and raises Resposta. CR_DBConexao must be set before CR_Carrega is called.
Imports System.Windows.Forms

Namespace CRSelEmp80

    ''' <summary>
    ''' Company selector: CR_Carrega lists the companies the user may see (every one for user level 0,
    ''' else those linked to the user in SIS_USUARIO_EMPRESA); choosing one raises Resposta(True) with
    ''' CR_CodEmpresa and CR_RazaoSocial set.
    ''' </summary>
    Public Class CREMP
        Inherits VBLibrary.VB6UserControl

        Public Event Resposta(ByVal pModo As Boolean)
        Public Event Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)

        Private WithEvents cbEmpresa As New ComboBox()
        Private mCodEmpresa As String = ""
        Private mRazaoSocial As String = ""
        ''' <summary>
        ''' True while CR_Carrega rebuilds the list, so the selection changes caused by clearing and
        ''' refilling it raise no Resposta and do not wipe the stored code.
        ''' </summary>
        Private mCarregando As Boolean

        Public Property CR_DBClasse As Short
        Public Property CR_DBConexao As ADODB.Connection
        Public Property CR_UserID As String = ""
        Public Property CR_UserNivel As Short
        Public Property AutoRedraw As Boolean

        Public Sub New()
            MyBase.New()
            cbEmpresa.DropDownStyle = ComboBoxStyle.DropDownList
            cbEmpresa.Dock = DockStyle.Fill
            Me.Controls.Add(cbEmpresa)
        End Sub

        Public Property CR_Habilitado() As Boolean
            Get
                Return cbEmpresa.Enabled
            End Get
            Set(ByVal value As Boolean)
                cbEmpresa.Enabled = value
            End Set
        End Property

        ''' <summary>The chosen company; setting it chooses that company in the list when it is there.</summary>
        Public Property CR_CodEmpresa() As String
            Get
                Return mCodEmpresa
            End Get
            Set(ByVal value As String)
                ' Nothing is kept as an empty string. The code is stored even when no item
                ' matches, so a later CR_Carrega can still select it; a selection changed here
                ' goes through cbEmpresa_SelectedIndexChanged, which raises Resposta(True).
                mCodEmpresa = If(value, "")
                For i As Integer = 0 To cbEmpresa.Items.Count - 1
                    ' The separator is part of the test, so code 1 matches "1 - ..." but not "10 -
                    ' ...".
                    If CStr(cbEmpresa.Items(i)).StartsWith(mCodEmpresa & " - ") Then cbEmpresa.SelectedIndex = i
                Next
            End Set
        End Property

        Public ReadOnly Property CR_RazaoSocial() As String
            Get
                Return mRazaoSocial
            End Get
        End Property

        ''' <summary>Fills the list of companies; False (after Erro) when they cannot be read.</summary>
        Public Function CR_Carrega(ByVal pModo As Short) As Boolean
            Dim sql As String
            Dim rs As ADODB.Recordset
            Try
                mCarregando = True
                cbEmpresa.Items.Clear()
                If CR_UserNivel > 0 Then
                    sql = "SELECT empCodEmpresa, empRazaoSocial FROM EMPRESA, SIS_USUARIO_EMPRESA WHERE empCodEmpresa = vinCodEmpresa AND vinUsrCodigo = ? AND"
                    ' The user ID fills the ? parameter, upper-cased, and the concatenation turns
                    ' Nothing into an empty string.
                    rs = CRSelMat80.fAbre(CR_DBConexao, sql & " (empReserva IS NULL OR empReserva <> '1') ORDER BY empCodEmpresa", UCase(CR_UserID & ""))
                Else
                    sql = "SELECT empCodEmpresa, empRazaoSocial FROM EMPRESA WHERE"
                    rs = CRSelMat80.fAbre(CR_DBConexao, sql & " (empReserva IS NULL OR empReserva <> '1') ORDER BY empCodEmpresa")
                End If
                Do While Not rs.EOF
                    cbEmpresa.Items.Add(CRSelMat80.fTexto(rs.Fields("empCodEmpresa").Value) & " - " & CRSelMat80.fTexto(rs.Fields("empRazaoSocial").Value))
                    rs.MoveNext()
                Loop
                rs.Close()
            Catch ex As Exception
                RaiseEvent Erro(Err.Number, ex.Message, "CRSelEmp80.CREMP.CR_Carrega", 1)
                Return False
            Finally
                mCarregando = False
            End Try
            ' This runs after mCarregando is reset, so selecting the remembered code again raises
            ' Resposta(True) just as a user's choice would.
            If mCodEmpresa <> "" Then CR_CodEmpresa = mCodEmpresa
            Return True
        End Function

        Private Sub cbEmpresa_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbEmpresa.SelectedIndexChanged
            If mCarregando Then Exit Sub
            If cbEmpresa.SelectedIndex < 0 Then
                mCodEmpresa = "" : mRazaoSocial = ""
                RaiseEvent Resposta(False)
                Exit Sub
            End If
            Dim item As String = CStr(cbEmpresa.SelectedItem)
            Dim p As Integer = item.IndexOf(" - ")
            ' Example: "0001 - Exemplo SA" gives p = 4, code "0001" and name "Exemplo SA" (taken
            ' from index 7).
            mCodEmpresa = item.Substring(0, p)
            mRazaoSocial = item.Substring(p + 3)
            RaiseEvent Resposta(True)
        End Sub

    End Class

End Namespace
