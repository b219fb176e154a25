Imports System.Collections.Generic
Imports System.Text

Namespace HGeraXML.NS_ClsGeraXML

    ''' <summary>
    ''' Writes the eSocial XML files: one event (GerarArquivo), named S&lt;nnnn&gt;_&lt;Id&gt;.xml, and a
    ''' batch of signed events (GerarLote), named &lt;control code&gt;.xml, in CaminhoArquivo.
    ''' Both return 0 when the file is written, otherwise an error number (see below).
    ''' </summary>
    Public Class ClsGeraXML

        ' The layout each caller names when it asks for a file. The file name and the namespace
        ' come from the event object itself, so the value only says which layout was meant.
        Public Enum hTipoArquivoXSD
            iLoteEventos = 0
            eSocial = 1
            XSD_evtInfoEmp_v_S_01_00_00_S_1_0_b_02 = 1000
            TabEstab = 1005
            hTipoArquivoESoc_S1010 = 1010
            htaS1020 = 1020
            hS_1040 = 1040
            hevtTabHorTur = 1050
            XSD_EVT_TAB_FATOR_RISCO = 1060
            hTipoArquivoXSDS1070 = 1070
            teSocial_S1080_XSD = 1080
            hARQ_XSD_Evento_1207 = 1207
            hXMLS1250_02_05_00 = 1250
            hSchemaXSD1_2_02_down = 1260
            SAXCom = 1270
            XSD_EvtInfoComplPer = 1280
            hS1295TotConting = 1295
            hS1298ReabreEvPer = 1298
            e2_4_02eSocial = 1299
            TAXSDNome_eSocial_EvtContrSindPatr = 1300
            eXSD = 2190
            hS2200Admissao = 2200
            hS2205AltCadastral = 2205
            THeS2200 = 2206
            EvtCAT = 2210
            evtMonit = 2220
            hTipoArquivoEvtsExpRisco = 2240
            hespS2241 = 2241
            theS2250 = 2250
            arquivoXML_S2260 = 2260
            hS2298 = 2298
            hS2300TSVInicio = 2300
            hS2306TSVAltContr = 2306
            txS2399 = 2399
            TXSD_eSocial_S_2400 = 2400
            txeSocial_eSocial_xsd = 3000
        End Enum

        ' What GerarArquivo and GerarLote return.
        Public Enum hErros
            hSemErros = 0
            hErroObjeto = 1     ' no object, or not an eSocial event or batch
            hErroId = 2         ' the event has no Id
            hErroPasta = 3      ' CaminhoArquivo is not an existing folder
            hErroGravacao = 4   ' the XML could not be built or written
        End Enum

        Private Const LAYOUT_EVENTOS As String = "v02_04_02"
        Private Const NS_LOTE As String = "http://www.esocial.gov.br/schema/lote/eventos/envio/v1_1_1"

        ' Event (root element under eSocial) → number in the file name.
        Private Shared ReadOnly Eventos As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"evtInfoEmpregador", "S1000"}, {"evtTabEstab", "S1005"}, {"evtTabRubrica", "S1010"},
            {"evtTabLotacao", "S1020"}, {"evtTabCargo", "S1030"}, {"evtTabCarreira", "S1035"},
            {"evtTabFuncao", "S1040"}, {"evtTabHorTur", "S1050"}, {"evtTabAmbiente", "S1060"},
            {"evtTabProcesso", "S1070"}, {"evtTabOperPort", "S1080"}, {"evtRemun", "S1200"},
            {"evtRmnRPPS", "S1202"}, {"evtBenPrRP", "S1207"}, {"evtPgtos", "S1210"},
            {"evtAqProd", "S1250"}, {"evtComProd", "S1260"}, {"evtContratAvNP", "S1270"},
            {"evtInfoComplPer", "S1280"}, {"evtReabreEvPer", "S1298"}, {"evtFechaEvPer", "S1299"},
            {"evtContrSindPatr", "S1300"}, {"evtAdmPrelim", "S2190"}, {"evtAltContratual", "S2206"},
            {"evtCAT", "S2210"}, {"evtMonit", "S2220"}, {"evtAfastTemp", "S2230"},
            {"evtExpRisco", "S2240"}, {"evtInsApo", "S2241"}, {"evtAvPrevio", "S2250"},
            {"evtConvInterm", "S2260"}, {"evtReintegr", "S2298"}, {"evtDeslig", "S2299"},
            {"evtTSVTermino", "S2399"}, {"evtCdBenPrRP", "S2400"}, {"evtExclusao", "S3000"},
            {"evtTotConting", "S1295"}, {"evtAdmissao", "S2200"}, {"evtAltCadastral", "S2205"},
            {"evtTSVInicio", "S2300"}, {"evtTSVAltContr", "S2306"}}

        ''' <summary>Folder the files are written to (the callers end it with "\").</summary>
        Public Property CaminhoArquivo As String = ""

        ''' <summary>
        ''' Writes one event (an NS_evt*.eSocial object) as &lt;CaminhoArquivo&gt;\S&lt;nnnn&gt;_&lt;Id&gt;.xml.
        ''' </summary>
        Public Function GerarArquivo(pTipo As hTipoArquivoXSD, pObjeto As Object) As Integer
            Dim oEvento As Reflection.PropertyInfo
            Dim sId As String
            Dim oDoc As XmlDocument

            If pObjeto Is Nothing Then Return hErros.hErroObjeto
            oEvento = pObjeto.GetType().GetProperties().FirstOrDefault(Function(p) Eventos.ContainsKey(p.Name))
            If pObjeto.GetType().Name <> "eSocial" OrElse oEvento Is Nothing Then Return hErros.hErroObjeto
            sId = CStr(If(oEvento.GetValue(pObjeto, Nothing)?.Id, ""))
            If sId = "" Then Return hErros.hErroId
            If Not Directory.Exists(CaminhoLocal(CaminhoArquivo)) Then Return hErros.hErroPasta
            Try
                oDoc = Serializa(pObjeto, "http://www.esocial.gov.br/schema/evt/" & oEvento.Name & "/" & LAYOUT_EVENTOS)
                RetiraVazios(oDoc.DocumentElement)
                Grava(oDoc, Eventos(oEvento.Name) & "_" & sId & ".xml")
            Catch ex As Exception
                Return hErros.hErroGravacao
            End Try
            Return hErros.hSemErros
        End Function

        ''' <summary>
        ''' Writes a batch (an NS_EnvioLoteEventos.eSocial object holding the signed event files)
        ''' as &lt;CaminhoArquivo&gt;\&lt;pLoteControle&gt;.xml.
        ''' </summary>
        Public Function GerarLote(pTipo As hTipoArquivoXSD, pObjeto As Object, pLoteControle As String) As Integer
            If Not TypeOf pObjeto Is NS_EnvioLoteEventos.eSocial OrElse String.IsNullOrEmpty(pLoteControle) Then Return hErros.hErroObjeto
            If Not Directory.Exists(CaminhoLocal(CaminhoArquivo)) Then Return hErros.hErroPasta
            Try
                ' Nothing is pruned here: the events inside are signed as they stand.
                Grava(Serializa(pObjeto, NS_LOTE), pLoteControle & ".xml")
            Catch ex As Exception
                Return hErros.hErroGravacao
            End Try
            Return hErros.hSemErros
        End Function

        Private Function Serializa(pObjeto As Object, pNamespace As String) As XmlDocument
            Dim oSerializador As New XmlSerializer(pObjeto.GetType(), pNamespace)
            Dim oPrefixos As New XmlSerializerNamespaces()
            Dim oDoc As New XmlDocument With {.PreserveWhitespace = True}

            oPrefixos.Add("", pNamespace)
            ' Written without indentation: no whitespace enters the file, or the signed events a
            ' batch carries.
            Using oTexto As New StringWriter()
                Using oEscritor As XmlWriter = XmlWriter.Create(oTexto, New XmlWriterSettings With {.Indent = False})
                    oSerializador.Serialize(oEscritor, pObjeto, oPrefixos)
                End Using
                oDoc.LoadXml(oTexto.ToString())
            End Using
            Return oDoc
        End Function

        ' The layout admits no empty element: a group or field the form left empty (Nothing,
        ' "", a number left without value) is not written.
        Private Sub RetiraVazios(pElemento As XmlElement)
            For Each oFilho As XmlElement In pElemento.ChildNodes.OfType(Of XmlElement)().ToList()
                RetiraVazios(oFilho)
                If oFilho.GetAttribute("nil", Schema.XmlSchema.InstanceNamespace) = "true" OrElse
                   (Not oFilho.HasAttributes AndAlso Not oFilho.HasChildNodes) Then
                    pElemento.RemoveChild(oFilho)
                End If
            Next
        End Sub

        Private Sub Grava(pDoc As XmlDocument, pArquivo As String)
            Dim oConfig As New XmlWriterSettings With {.Encoding = New UTF8Encoding(False), .Indent = False}
            Using oEscritor As XmlWriter = XmlWriter.Create(Path.Combine(CaminhoLocal(CaminhoArquivo), pArquivo), oConfig)
                pDoc.Save(oEscritor)
            End Using
        End Sub

    End Class

End Namespace
