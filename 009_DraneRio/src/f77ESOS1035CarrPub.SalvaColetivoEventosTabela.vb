' Copies the S1035 records of one generation batch, identified by its date and time, into new
' records stamped with the current date and time, using the operation and four validity dates
' typed on the form. A single oEsoS1035 object is reused for every row: it is reloaded by id, its
' fields are overwritten from the form, and it is saved. After the loop, one audit entry
' summarises the batch, and the list and input fields are refreshed.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77ESOS1035CarrPub
	Inherits VBLibrary.VB6Form

    Private midEvento As String = ""

    Private oEsoS1035 As New o77ESOS1035CarrPub
	Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
	Private oParFil As New o77ParametroFilialEsocial
	Private oFilial As New o76Filial
	Private oCargo As New o76CadCargos
	Private lsUsrPrivInd As String = ""
	Private sTipoEmpresa As String = ""
    Private HdscCarreira As String = ""
    Private HleiCarr As String = ""

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		Label1 = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6Label)(New VBLibrary.VB6Label() {Label1_000, Label1_007, Label1_008})
		txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_013, txCampo_012, txCampo_000, txCampo_001, txCampo_002, txCampo_003, txCampo_008, txCampo_009, txCampo_011, txCampo_010, txCampo_004, txCampo_005, txCampo_006, txCampo_007, txcampo_014})
		txeCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6MaskEdBox)(New VBLibrary.VB6MaskEdBox() {txeCampo_000, txeCampo_001, txeCampo_002, txeCampo_003})
		optAlteracao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optAlteracao_001, optAlteracao_000})
		MyBase.ObjectIsInitializing = False
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
#End Region 

    ''' <summary>
    ''' The batch date and time are concatenated into the query text. CR_Traduz turns that text into
    ''' CR_SQLGerado; if translation fails, the error is shown and the function exits without
    ''' opening a recordset.
    ''' </summary>
    Private Function fSalvaColetivoEventosTabela(ByRef DataGeracao As String, ByRef HoraGeracao As String)

        Dim sSQL As String = ""
        Dim RecSetCarreiraPub As ADODB.Recordset
        ' Both stamps are taken once, before the loop, so every copied row gets the same new
        ' generation date and time.
        Dim oDtGeraColTab As Date = VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        Dim oHoraGeraColTab As String = VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0)
        Dim sMsgGer As String = ""


        sSQL += " SELECT * FROM ESO_S1035_CARR_PUB"
        sSQL += " WHERE DataGeracao = @" & DataGeracao
        sSQL += " AND HoraGeracao = $[" & HoraGeracao & "]"

        If CR77Lib.oSQL.CR_Traduz(sSQL, False) Then
            RecSetCarreiraPub = CR77LibLogin.HSIS.BDConexao.Execute(CR77Lib.oSQL.CR_SQLGerado)
        Else
            Call CR77Lib.oErr.CR_ExibeErros(1019, CR77Lib.oSQL.CR_MsgErro & vbNewLine & CR77Lib.oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            Exit Function
        End If


        Try
        If Not RecSetCarreiraPub.EOF Then

            With oEsoS1035
                ' Only the first row's Operacao is compared with the form. If it already matches,
                ' nothing is copied or audited, but the list is still reloaded and the fields
                ' cleared.
                If (RecSetCarreiraPub.Fields("Operacao").Value <> txCampo(5).Text) Then

                    Do While Not RecSetCarreiraPub.EOF

                        .idEvento = RecSetCarreiraPub.Fields("idEvento").Value
                        .MontaSetID()
                        .DataGeracao = oDtGeraColTab
                        .HoraGeracao = oHoraGeraColTab
                        .nroRecibo = ""
                        .Exportado = ""
                        .Operacao = txCampo(5).Text
                        .dtIniValidade = txeCampo(0).FormattedText
                        .dtFimValidade = txeCampo(1).FormattedText
                        .dtIniNovaValidadeAlt = txeCampo(2).FormattedText
                        .dtFimNovaValidadeAlt = txeCampo(3).FormattedText

                        ' The id used by MontaSetID is replaced here, so the saved record carries
                        ' the id returned for this inscription and the row's Evento.
                        .idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(.tpInscricao, .nrInscricao, VB6SpecialMethods.ByVal6(RecSetCarreiraPub.Fields("Evento").Value))

                        .Salva(1)

                        RecSetCarreiraPub.MoveNext()

                    Loop

                    sMsgGer = ""
                    sMsgGer += "S1035 "
                    sMsgGer += "Alteração Coletiva "
                    sMsgGer &= .DataGeracao & " - " & .HoraGeracao & " Operação: " & .Operacao

                    ' Each date is appended only when non-empty. For example, with just
                    ' dtIniValidade filled, the message ends with " dtIniValidade: " followed by
                    ' that date.
                    If .dtIniValidade <> "" Then
                        sMsgGer += " dtIniValidade: " & .dtIniValidade
                    End If
                    If .dtFimValidade <> "" Then
                        sMsgGer += " dtFimValidade: " & .dtFimValidade
                    End If
                    If .dtIniNovaValidadeAlt <> "" Then
                        sMsgGer += " dtIniNovaValidadeAlt: " & .dtIniNovaValidadeAlt
                    End If
                    If .dtFimNovaValidadeAlt <> "" Then
                        sMsgGer += " dtFimNovaValidadeAlt: " & .dtFimNovaValidadeAlt
                    End If

                    Call CR77Lib.oAudit.CR_Registra(sMsgGer)

                End If

            End With

            sCarregaLista()
            sLimpaCampos()

        End If
        Finally
            ' Closes the recordset even when a save or the audit call throws.
            RecSetCarreiraPub.Close()
        End Try

    End Function

End Class
