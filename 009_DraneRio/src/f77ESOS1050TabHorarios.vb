' Shows a stored S1050 work-schedule event and handles the F4 key on its grid. The id set through
' CR_IdEvento is kept in midEvento. When the form activates with a non-empty id, sCarregaTelaId
' runs a parameterized query for that id and puts a single summary line into lstLista. F4 either
' starts a search from the grid's first data row or exports the grid.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class f77ESOS1050TabHorarios
    Inherits VBLibrary.VB6Form








    Dim X As Short

    Dim bHistAnterior As Boolean

    Dim iExclGeracao As Boolean



    Dim HtpIntervalo, HdurIntervalo As Short
    Dim HdurJornada As Short
    Dim HtpIntervaloAd1 As Short

    Dim iFilialResp As Short

    Dim vtEsoTrabNome() As Integer
    Dim lCtReg As Integer
    Dim iCtVet, PosVt As Short
    Dim iTtReg As Integer

    Private oResumo As CRResMgr80.CRGerenciadorResumos

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' The id must be set before the form activates, because Form_Activate reads midEvento to
    ''' decide whether to load.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal value As String)
            midEvento = value
        End Set
    End Property

    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click

    End Sub

    Private Sub cmpProximo_Click() Handles cmpProximo.Click

    End Sub

    Private Sub Form_Activate() Handles Me.Activate

        ' With an empty id nothing is queried, and the list keeps whatever it already showed.
        If midEvento <> "" Then

            sCarregaTelaId()
        End If

    End Sub

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles Me.KeyDown


        With GridHeader
            ' Key code 115 is F4.
            If KeyCode = 115 Then
                ' An empty current header cell moves the selection to row 1, column 0 and clicks
                ' the toolbar's search button. Any other text triggers the export instead.
                If Trim(.Text) = "" Then
                    .Col = 0
                    .Row = 1
                    CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crtbrBtnPESQUISAR)
                Else
                    ''Exporta os dados do grid para o xCell.
                    CR77Lib.GridToXcell(GridHeader, "S1050")
                End If
            End If
        End With


    End Sub

    Private Sub sCarregaTelaId()
        Dim sSql As String
        Dim oRs As ADODB.Recordset
        Dim oCmd As ADODB.Command


        sSql = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_S1050_TAB_HORARIO"
        sSql = sSql & " WHERE IdEvento = ?"

        oCmd = New ADODB.Command
        oCmd.ActiveConnection = CR77LibLogin.HSIS.BDConexao
        oCmd.CommandText = sSql
        ' The size is kept at least 1 so an empty id still gives a valid varchar parameter. For
        ' "ABC" the size is 3. A Nothing id is sent as an empty string.
        oCmd.Parameters.Append(oCmd.CreateParameter("IdEvento", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(midEvento), 1), If(midEvento, "")))
        oRs = oCmd.Execute()
        ' Only the first matching row is used. If no row matches, the list is not cleared.
        If Not (oRs.EOF) Then
            With oEsoS1050
                lstLista.Clear()
                ' The branch number is padded by "000#", so 7 is shown as "0007".
                lstLista.AddItem((oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(oRs.Fields("NroFilial").Value, "000#")))
                lstLista.Selected(0) = True
            End With
        End If
        oRs.Close()
    End Sub

End Class
