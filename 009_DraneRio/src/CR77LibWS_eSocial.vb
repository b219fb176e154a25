' Turns event XML files left in one folder into eSocial batch ("lote") XML files and records which
' control code each event was placed in. The generating procedure scans the source folder and
' sorts each event id by type into three groups. It copies each file to the batch folder and
' deletes it from the source, then cuts each group into batches of at most 50 events and writes
' them with ClsGeraXML.GerarLote. Control codes are ESO_PROT_CONT rows that CR_77GetLoteControle
' creates at status 0; CR_77SalvaLoteEvento links ids to them and sets status 1, and
' CR_77LimpaLoteVazio deletes the codes that got no event. The branch, company and parameter
' objects and the two folder globals are shared by every call, so both folders must be set before
' a run.
Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports HGeraXML
Imports HGeraXML.NS_EnvioLoteEventos
Imports HGeraXML.NS_ClsGeraXML.ClsGeraXML
Imports CREmpMgr80
Imports DraneRio.CR77DefTableESocial
Imports DraneRio.CR77DefTableESocial.o76Filial
Imports DraneRio.CR77DefTableESocial.o77ParametroFilialEsocial
''' <summary>
''' Module-level fields keep their values for the whole session; the lookup objects below are reused
''' by each run and have their keys set again before every query.
''' </summary>
Module CR77LibWS_eSocial

	
	''' <summary>
	''' Number of the branch that answers for the company, read from company eSocial parameter 1 on
	''' each run; it keys the branch lookup and every branch parameter lookup. Val of a non-numeric
	''' value gives 0.
	''' </summary>
	Private iFilialResp As Short
	''' <summary>
	''' Shared company lookup; the generating procedures set it to Nothing on exit and create a new
	''' one on the next run.
	''' </summary>
	Private oEmp As New CRGerenciadorEmpresas
	''' <summary>
	''' Shared branch lookup, used to fetch the registration number (CNPJ or CPF) of the responsible
	''' branch.
	''' </summary>
	Private oFilial As New o76Filial
	''' <summary>
	''' Shared branch-parameter lookup; each read sets company, branch and sequence number again, so
	''' one read never inherits keys from the previous one.
	''' </summary>
	Private oParFil As New o77ParametroFilialEsocial
	Public gTipoAmbAtualeSocial As Integer
	' eSocial environments (tpAmb, branch parameter 630): 1 production, 2 restricted production (tests).
	Public Const iCOD_PRODU_AMB_eSocial As Integer = 1
	Public Const iCOD_TESTE_AMB_eSocial As Integer = 2
	Public gAbrirSomenteEvento As Boolean
	
	''' <summary>
	''' Binds to ShellExecuteA, the ANSI form of the Windows shell call, so strings are passed as
	''' ANSI text; by the Win32 convention a return value above 32 means success.
	''' </summary>
	Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
	
	Public vSerialCertificado As String = ""
    Public vCaminhoCertificado As String = ""

    ''' <summary>
    ''' Source folder of the generated event XML files. Paths are built by plain concatenation
    ''' (folder &amp; "*.xml", folder &amp; file name), so the value must end with a path separator.
    ''' </summary>
    Public gCaminhoGeraXMLeSocial As String = ""
	''' <summary>
	''' Batch working folder: event files are copied straight into it, CR_77BuscaArquivoEvento
	''' builds paths in it, and finished batch files go to its "Lotes\" subfolder. It must also end
	''' with a separator.
	''' </summary>
	Public gCaminhoGeraLOTEeSocial As String = ""

    ''' <summary>
    ''' Prepares a value for a single-quoted SQL literal by doubling each apostrophe, so d'agua
    ''' becomes d''agua; concatenating with "" first turns Nothing into an empty string.
    ''' </summary>
    Private Function fSqlTexto(ByVal pValor As Object) As String
        fSqlTexto = Replace("" & pValor, "'", "''")
    End Function

    ''' <summary>
    ''' Counts the files in vCaminho whose name ends in "xml" in any case. Matches are appended from
    ''' position 1 of Arquivos, leaving slot 0 empty, so the upper bound equals the count: three
    ''' matches give UBound 3. Any error, such as a missing folder, shows the error box and returns
    ''' 0, because vContador is only assigned after the loop.
    ''' </summary>
    Public Function CR_77ContaArquivosXML(ByRef vCaminho As String) As Integer
        Dim vContador As Integer
        Dim oFs As Object = Nothing
        Dim oPasta As Object = Nothing
        Dim oArq As Object = Nothing
        Dim Arquivos() As Object = Nothing
        Dim lErr As Short

        On Error GoTo TrataErro

        Dim Index As Short = 0
        ReDim Arquivos(0)

        ' FileSystemObject is created late-bound through COM, so the scripting runtime must be
        ' available on the workstation.
        oFs = VBLibrary.VB6Methods.CreateObject6("Scripting.FileSystemObject", "")
        oPasta = oFs.GetFolder(vCaminho)

        For Each oArq In oPasta.Files
            ' Only the last three characters are compared, so a name such as "dataxml" without a
            ' dot also counts.
            If LCase(Right(oArq.Name, 3)) = "xml" Then
                Index = Index + 1
                'Redimensiona o array uma posição a mais
                ReDim Preserve Arquivos(Index)
                Arquivos(Index) = oArq
            End If
        Next oArq
        vContador = VBLibrary.VB6ArrayMethods.UBound6(Arquivos, 1)
        oFs = Nothing
        oPasta = Nothing
TrataErroSai:
        CR_77ContaArquivosXML = vContador
        Exit Function

TrataErro:
        lErr = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume TrataErroSai
        Resume

    End Function

    ''' <summary>
    ''' Builds batch files from the XML files in gCaminhoGeraXMLeSocial. With pExibe True the caller
    ''' passes the file count in pNumArquivos, gets the remaining count written back after each
    ''' file, and sees progress and timeout messages; with False the folder is counted here and
    ''' nothing is shown. Source files are removed as they are processed, so a second run finds only
    ''' files added since. Errors show the error box and leave through TrataSaida, keeping whatever
    ''' batches and links were already written.
    ''' </summary>
    Public Sub CR_77GeraLoteXML(ByRef pExibe As Boolean, Optional ByRef pNumArquivos As Object = Nothing)

        'Exibe as mensagens
        '  False - N
        '  True - S
        Dim vResp As Integer
        Dim vProgresso As Double
        Dim vNumArquivos As Integer
        Dim vTotal1 As Integer
        Dim xCont As Integer
        Dim xCont2 As Integer
        Dim vCont1 As Integer
        Dim vTipoEvento As Integer
        Dim vArquivoEvento As String = ""
        Dim vListaArquivos As String = ""
        Dim vLoteControle As String = ""

        Dim vS5001 As Object = Nothing
        Dim vS5002 As Object = Nothing
        Dim vS5003 As Object = Nothing
        Dim hValuesS5001 As Object = Nothing
        Dim hValuesS5002 As Object = Nothing
        Dim hValuesS5003 As Object = Nothing


        Dim iValues() As TArquivoEsocial
        Dim vTpNrInsc As String = ""
        Dim vNrInsc As String = ""
        Dim vTpNrInscTrans As String = ""
        Dim vTpInsc As String = ""
        Dim vNrInscTrans As String = ""
        Dim vTipoAmbiente As String = ""
        Dim vTipoProcEventos As String = ""
        Dim vIdEvento As String = ""
        Dim oClsGeraXML As New NS_ClsGeraXML.ClsGeraXML
        Dim oPubFunc As New PubFunctions
        Dim vEventos As Object = Nothing
        Dim vEvento As Object = Nothing

        Dim vDataAct As String = ""
        Dim vHoraAct As String = ""
        Dim vResp02 As Integer
        Dim vNumMaxEventosLote As Integer

        Dim vTypeName As String = ""

        Dim vTimeStamp As Integer
        Dim vRet As Boolean
        Dim vSql As String = ""
        Dim RsTemp As ADODB.Recordset

        On Error GoTo TrataErro

        'alterado para N1.3 - 130816
        vNumMaxEventosLote = 50

        ' When the licence check fails, generation is still allowed until a fixed cutoff: DateDiff
        ' counts the days from the database date to the cutoff, so zero or a negative count blocks
        ' the run. If the database date cannot be read, BuscaDataHoraBanco fills in the local
        ' clock.
        If CR77Lib.CR_f77VerificaLicenca(32, 120100032) = False Then
            vResp02 = BuscaDataHoraBanco(vDataAct, vHoraAct)
            If VBLibrary.VB6VariantMethods.DateDiff6("d", VBLibrary.VB6Methods.Format6(vDataAct, "yyyy/mm/dd", 0, 0), VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6("30/11/2017"), "yyyy/mm/dd", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 0 Then
                VBLibrary.VB6Methods.MsgBox6("Licença de uso do Painel de Comunicação do eSocial inválida!", MsgBoxStyle.Critical, "Aviso")
                GoTo TrataSaida
            End If
        End If

        ' Batch files produced by GerarLote go to the "Lotes\" subfolder, which is created further
        ' down when missing.
        oClsGeraXML = New NS_ClsGeraXML.ClsGeraXML
        oClsGeraXML.CaminhoArquivo = gCaminhoGeraLOTEeSocial & "Lotes\"

        'Define uma array inicial
        VBLibrary.VB6ArrayMethods.Redim6(vS5001, New Integer(1) {})
        VBLibrary.VB6ArrayMethods.Redim6(vS5002, New Integer(1) {})
        VBLibrary.VB6ArrayMethods.Redim6(vS5003, New Integer(1) {})

        Dim vEmp As CREmpMgr80.CRGerenciadorEmpresas
        ' TrataSaida releases oEmp, so a later run in the session makes a new one.
        If oEmp Is Nothing Then oEmp = New CRGerenciadorEmpresas
        vEmp = oEmp
        ' The company lookup uses the session's connection, database class, temp folder and
        ' company code.
        vEmp.CR_BDClasse = HSIS.BDClasse
        vEmp.CR_BDConexao = HSIS.BDConexao
        vEmp.CR_TempPath = HSIS.DiretorioTemp
        vEmp.CR_CodEmpresa = HSIS.CodEmpresa
        vEmp.CR_TotalSet = False
        ' CR_Retorno 0 means the company was found; any other value skips the whole run without a
        ' message.
        vEmp.CR_BuscaEmpresas()

        If vEmp.CR_Retorno = 0 Then
            ' Company registration type; it chooses which branch number is used and becomes the
            ' employer tpInsc of every batch.
            vTpNrInsc = vEmp.CR_TipoEmpresa
            vEmp = Nothing
            iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

            oFilial.BDConexao = HSIS.BDConexao
            oFilial.BDClasse = HSIS.BDClasse
            oFilial.CodEmpresa = HSIS.CodEmpresa
            oFilial.NroFilial = iFilialResp
            oFilial.Habilitado = 9
            oFilial.TotalSet = False
            oFilial.MontaSet()
            ' If the branch is not found, vNrInsc stays empty and the employer number passed on is
            ' derived from an empty string.
            If oFilial.Retorno = 0 Then
                ' tiCNPJ selects the branch's full CNPJ; any other type uses its CPF number.
                If Val(vTpNrInsc) = teTipoInscricao.tiCNPJ Then
                    vNrInsc = oFilial.CGCCompleto
                Else
                    vNrInsc = oFilial.CPFNumero
                End If
            End If


            oParFil.BD = HSIS.BDConexao
            oParFil.TipoBanco = HSIS.BDClasse
            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            ' Branch parameter 20 is handed to ESO_NrInsc_NatJur together with the type and the
            ' branch number to derive the employer nrInsc sent in every batch.
            oParFil.FilNroSequencial = 20
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                vTpNrInscTrans = oParFil.FilConteudoParam
            End If
            ' vTpInsc holds the numeric type as text; Val turns it back into a number for
            ' ideEmpregador.tpInsc.
            vTpInsc = Val(vTpNrInsc)
            vNrInscTrans = CR77Lib.ESO_NrInsc_NatJur(Val(vTpNrInsc), Val(vTpNrInscTrans), vNrInsc)

            oParFil.BD = HSIS.BDConexao
            oParFil.TipoBanco = HSIS.BDClasse
            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            ' Parameters 660 and 670 end up in ideTransmissor.tpInsc and ideTransmissor.nrInsc of
            ' each batch; a parameter that is not found leaves "" and Val turns it into 0.
            oParFil.FilNroSequencial = 660
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                vTipoAmbiente = oParFil.FilConteudoParam
            End If

            oParFil.BD = HSIS.BDConexao
            oParFil.TipoBanco = HSIS.BDClasse
            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            oParFil.FilNroSequencial = 670
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                vTipoProcEventos = oParFil.FilConteudoParam
            End If

            'Conta o numero de arquivos XML se ja gerado
            If pExibe = True Then
                ' Progress step per event in percent: with 4 files each event adds 25, and xCont2
                ' times the step goes to the progress bar. With a count of 0 the step stays 0.
                vNumArquivos = Val(pNumArquivos)
                vTotal1 = vNumArquivos
                If vTotal1 <> 0 Then
                    vProgresso = 100 / vTotal1
                End If
            Else
                ' Without display, the loop count comes from the folder itself.
                vNumArquivos = CR_77ContaArquivosXML(gCaminhoGeraXMLeSocial)
            End If

            ' The "Lotes\" subfolder is created before the source folder is checked, so it exists
            ' even when no event is processed.
            If VBLibrary.VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & "Lotes\", FileAttribute.Directory) = "" Then
                MkDir(gCaminhoGeraLOTEeSocial & "Lotes\")
            End If
            ' A missing source folder is created in the Else at the bottom and the run ends there;
            ' if the folder exists but holds no *.xml, nothing is batched, but codes at status 0
            ' are still cleared.
            If VBLibrary.VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) <> "" Then
                vArquivoEvento = gCaminhoGeraXMLeSocial & "*.xml"
                If VBLibrary.VB6Methods.Dir6(vArquivoEvento, FileAttribute.Directory) <> "" Then

                    If VBLibrary.VB6Methods.Dir6(gCaminhoGeraLOTEeSocial, FileAttribute.Directory) = "" Then
                        MkDir(gCaminhoGeraLOTEeSocial)
                    End If

                    ' Each pass handles the first file Dir returns and then deletes it from the
                    ' source folder, so the next pass sees the next file. The loop ends only when
                    ' the count reaches zero, so the count must match the files actually present.
                    Do While vNumArquivos <> 0
                        ' Dir with a pattern restarts the search and returns the first match each
                        ' time; this moves forward only because the previous file has been
                        ' deleted.
                        vListaArquivos = VBLibrary.VB6Methods.Dir6(vArquivoEvento, FileAttribute.Directory)

                        ' Names are read as type, underscore, id, ".xml", the form
                        ' CR_77BuscaArquivoEvento builds: for "S2200_" followed by a 36-character
                        ' id, the type is "S2200" and the id is characters 7 to 42. Both are
                        ' upper-cased, so lowercase names still classify.
                        vTypeName = UCase(Left(vListaArquivos, 5))
                        vIdEvento = UCase(Mid(vListaArquivos, 7, 36))

                        ' Group 1 takes S1000-S1080, group 2 takes S2xxx and S3000, and group 3
                        ' takes S1200-S1300. The group number also goes into each batch's Grupo
                        ' field and into its control code. Any other type gets 0 and is not queued.
                        vTipoEvento = 0
                        If vTypeName = "S1000" Then
                            vTipoEvento = 1
                        ElseIf vTypeName = "S1005" Or vTypeName = "S1010" Or vTypeName = "S1020" Or vTypeName = "S1030" Or vTypeName = "S1035" Or vTypeName = "S1040" Or vTypeName = "S1050" Or vTypeName = "S1060" Or vTypeName = "S1065" Or vTypeName = "S1070" Or vTypeName = "S1080" Then
                            vTipoEvento = 1
                        ElseIf vTypeName = "S2100" Or vTypeName = "S2190" Or vTypeName = "S2200" Or vTypeName = "S2300" Or vTypeName = "S2400" Or vTypeName = "S2205" Or vTypeName = "S2206" Or vTypeName = "S2306" Or vTypeName = "S2210" Or vTypeName = "S2220" Or vTypeName = "S2230" Or vTypeName = "S3000" Or vTypeName = "S2240" Or vTypeName = "S2241" Or vTypeName = "S2245" Or vTypeName = "S2250" Or vTypeName = "S2260" Or vTypeName = "S2298" Or vTypeName = "S2299" Or vTypeName = "S2399" Or vTypeName = "S2400" Then
                            vTipoEvento = 2
                        ElseIf vTypeName = "S1200" Or vTypeName = "S1202" Or vTypeName = "S1207" Or vTypeName = "S1210" Or vTypeName = "S1250" Or vTypeName = "S1260" Or vTypeName = "S1270" Or vTypeName = "S1280" Or vTypeName = "S1295" Or vTypeName = "S1298" Or vTypeName = "S1299" Or vTypeName = "S1300" Then
                            vTipoEvento = 3
                        End If

                        ' An id is queued only when CR_77VerificaLoteEvento allows it, meaning it
                        ' has no batch link yet or global parameter 4 is "S". The file is copied
                        ' and removed either way, so a refused id leaves the source folder without
                        ' being batched.
                        If vTipoEvento = 1 Then
                            vRet = CR_77VerificaLoteEvento(vIdEvento)
                            If vRet = True Then
                                ' Appending grows the list by one and writes at the new upper
                                ' bound: with two ids queued, UBound goes from 2 to 3 and the id
                                ' lands in slot 3.
                                VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5001, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1) + 1})
                                vS5001(VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)) = UCase(vIdEvento)
                            End If
                        ElseIf (vTipoEvento = 2) Then
                            vRet = CR_77VerificaLoteEvento(vIdEvento)
                            If vRet = True Then
                                VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5002, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5002, 1) + 1})
                                vS5002(VBLibrary.VB6ArrayMethods.UBound6(vS5002, 1)) = UCase(vIdEvento)
                            End If
                        ElseIf vTipoEvento = 3 Then
                            vRet = CR_77VerificaLoteEvento(vIdEvento)
                            If vRet = True Then
                                VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5003, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5003, 1) + 1})
                                vS5003(VBLibrary.VB6ArrayMethods.UBound6(vS5003, 1)) = UCase(vIdEvento)
                            End If
                        End If

                        ' The copy is skipped when a file of that name is already in the batch
                        ' folder. Its source is the first *.XML match, the file named in
                        ' vListaArquivos, and it keeps its name in the batch folder.
                        If VBLibrary.VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & vListaArquivos, FileAttribute.Normal) = "" Then
                            FileCopy(gCaminhoGeraXMLeSocial & VBLibrary.VB6Methods.Dir6(UCase(gCaminhoGeraXMLeSocial & "*.XML"), FileAttribute.Archive), gCaminhoGeraLOTEeSocial & VBLibrary.VB6Methods.Dir6(UCase(gCaminhoGeraXMLeSocial & "*.XML"), FileAttribute.Archive))
                        End If

                        ' If the copy has not appeared yet, the folder is polled for up to 60
                        ' seconds with DoEvents between checks; on timeout a message appears only
                        ' in display mode and processing continues.
                        If VBLibrary.VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & vListaArquivos, FileAttribute.Normal) = "" Then
                            vTimeStamp = VBLibrary.VB6Methods.Timer6()
                            Do
                                If VBLibrary.VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & vListaArquivos, FileAttribute.Normal) <> "" Then GoTo ArquivoCopiado
                                VBLibrary.VB6Methods.DoEvents6()
                            Loop Until VBLibrary.VB6Methods.Timer6() > vTimeStamp + 60

                            If pExibe = True Then
                                VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não foi possível gerar lote do arquivo " & vListaArquivos, MsgBoxStyle.Information, Nothing)
                            End If
                        End If
ArquivoCopiado:
                        ' The source file is deleted whether or not the copy was found, and the
                        ' remaining count drops by one.
                        Kill(gCaminhoGeraXMLeSocial & VBLibrary.VB6Methods.Dir6(gCaminhoGeraXMLeSocial & "*.XML", FileAttribute.Archive))
                        vNumArquivos = vNumArquivos - 1

                        If pExibe = True Then
                            ' Written back so the caller, which passed its count by reference,
                            ' sees how many files remain.
                            pNumArquivos = vNumArquivos
                        End If
                        If pExibe = True Then
                            VBLibrary.VB6Methods.DoEvents6()
                        End If
                    Loop

                    If pExibe = True Then
                        If Not vTotal1 = 0 Then
                            CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
                            CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Lotes para Transmissão"
                        End If
                    End If

                    'TIPO EVENTO = 1
                    If VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1) > 0 Then

                        If Not fSeJaExisteTabela("ESO_TEMP_GRUPO1") Then
                            VBLibrary.VB6ArrayMethods.Redim6(hValuesS5001, New Integer(1) {})
                            VBLibrary.VB6ArrayMethods.Redim6(hValuesS5002, New Integer(1) {})
                            VBLibrary.VB6ArrayMethods.Redim6(hValuesS5003, New Integer(1) {})

                            ' The queued ids are visited in scan order, so each operation list
                            ' keeps that order.
                            For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)
                                If CR_77GetOperacaoEvento(vS5001(xCont)) = "E" Then
                                    VBLibrary.VB6ArrayMethods.RedimPreserve6(hValuesS5001, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(hValuesS5001, 1) + 1})
                                    hValuesS5001(VBLibrary.VB6ArrayMethods.UBound6(hValuesS5001, 1)) = vS5001(xCont)
                                ElseIf CR_77GetOperacaoEvento(vS5001(xCont)) = "A" Then
                                    VBLibrary.VB6ArrayMethods.RedimPreserve6(hValuesS5002, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(hValuesS5002, 1) + 1})
                                    hValuesS5002(VBLibrary.VB6ArrayMethods.UBound6(hValuesS5002, 1)) = vS5001(xCont)
                                ElseIf CR_77GetOperacaoEvento(vS5001(xCont)) = "I" Then
                                    VBLibrary.VB6ArrayMethods.RedimPreserve6(hValuesS5003, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(hValuesS5003, 1) + 1})
                                    hValuesS5003(VBLibrary.VB6ArrayMethods.UBound6(hValuesS5003, 1)) = vS5001(xCont)
                                End If
                            Next xCont
                            ' vS5001 is reset to just the unused slot 0 before the three lists are
                            ' appended back in order.
                            VBLibrary.VB6ArrayMethods.Redim6(vS5001, New Integer(1) {})

                            For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(hValuesS5001, 1)
                                VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5001, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1) + 1})
                                vS5001(VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)) = hValuesS5001(xCont)
                            Next

                            For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(hValuesS5002, 1)
                                VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5001, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1) + 1})
                                vS5001(VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)) = hValuesS5002(xCont)
                            Next

                            For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(hValuesS5003, 1)
                                VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5001, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1) + 1})
                                vS5001(VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)) = hValuesS5003(xCont)
                            Next
                        Else
                            ' Rows left for this station and company by an earlier run are cleared
                            ' first, so only this run's ids are sorted.
                            vSql = "DELETE FROM ESO_TEMP_GRUPO1 WHERE NroEstacao = " & HSIS.NroEstacao & " AND CodEmpresa = '" & HSIS.CodEmpresa & "'"
                            HSIS.BDConexao.Execute(vSql)

                            For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)
                                vSql = ""
                                If CR_77GetOperacaoEvento(vS5001(xCont)) = "E" Then
                                    vSql = "INSERT INTO ESO_TEMP_GRUPO1 (NroEstacao, CodEmpresa, idEvento, Operacao) VALUES (" & HSIS.NroEstacao & ", '" & HSIS.CodEmpresa & "', '" & fSqlTexto(vS5001(xCont)) & "', 'E')"
                                ElseIf CR_77GetOperacaoEvento(vS5001(xCont)) = "A" Then
                                    vSql = "INSERT INTO ESO_TEMP_GRUPO1 (NroEstacao, CodEmpresa, idEvento, Operacao) VALUES (" & HSIS.NroEstacao & ", '" & HSIS.CodEmpresa & "', '" & fSqlTexto(vS5001(xCont)) & "', 'A')"
                                ElseIf CR_77GetOperacaoEvento(vS5001(xCont)) = "I" Then
                                    vSql = "INSERT INTO ESO_TEMP_GRUPO1 (NroEstacao, CodEmpresa, idEvento, Operacao) VALUES (" & HSIS.NroEstacao & ", '" & HSIS.CodEmpresa & "', '" & fSqlTexto(vS5001(xCont)) & "', 'I')"
                                End If

                                ' vSql stays empty for an id with any other operation, so that id
                                ' gets no row.
                                If vSql <> "" Then HSIS.BDConexao.Execute(vSql)
                            Next

                            'Faz o sort pela operacao
                            VBLibrary.VB6ArrayMethods.Redim6(vS5001, New Integer(1) {})
                            ' This station's and company's rows come back as in memory: "E" first,
                            ' then "A", then "I", each by id.
                            vSql = "SELECT * FROM ESO_TEMP_GRUPO1 WHERE NroEstacao = " & HSIS.NroEstacao & " AND CodEmpresa = '" & HSIS.CodEmpresa & "' ORDER BY CASE Operacao WHEN 'E' THEN 1 WHEN 'A' THEN 2 ELSE 3 END, idEvento"
                            RsTemp = HSIS.BDConexao.Execute(vSql)
                            If Not RsTemp.EOF Then
                                While Not RsTemp.EOF
                                    VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5001, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1) + 1})
                                    ' The ids read back replace the list, so the table's order
                                    ' becomes the batching order.
                                    vS5001(VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)) = RsTemp.Fields("idEvento").Value
                                    RsTemp.MoveNext()
                                End While
                            End If

                            ' The rows are removed again after reading, leaving the table empty
                            ' for this station's next run.
                            vSql = "DELETE FROM ESO_TEMP_GRUPO1 WHERE NroEstacao = " & HSIS.NroEstacao & " AND CodEmpresa = '" & HSIS.CodEmpresa & "'"
                            HSIS.BDConexao.Execute(vSql)
                        End If

                        ' Events sit in iValues from position 1 to vCont1; vCont1 counts the
                        ' events of the current batch.
                        vCont1 = 0
                        VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                        ' Each batch gets a fresh control code; its row starts at status 0 and
                        ' moves to 1 once an event is linked.
                        vLoteControle = CR_77GetLoteControle(1)
                        vEventos = New eSocialEnvioLoteEventos
                        ' The limit is checked before adding, so a batch is written when a 51st
                        ' event arrives: 120 ids make batches of 50, 50 and 20, each with its own
                        ' code, the last written after the loop.
                        For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)
                            If vCont1 = vNumMaxEventosLote Then
                                ' Closing the full batch: its events go into the envelope, which
                                ' is wrapped in an eSocial object and passed to GerarLote with the
                                ' upper-cased code.
                                vEventos.eventos.Evento = iValues

                                vEvento = New eSocial
                                vEvento.envioLoteEventos = vEventos

                                oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))

                                ' A new envelope, an emptied event array and a new code start the
                                ' next batch; the code is fetched only when another event needs
                                ' it, so the last batch leaves no extra code.
                                vEventos = New eSocialEnvioLoteEventos
                                VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                                vLoteControle = CR_77GetLoteControle(1)
                                vCont1 = 0
                            End If
                            ' The id is linked to the current code before its XML is added. If the
                            ' link is refused, the event still goes into the batch XML, and a code
                            ' with no linked event stays at status 0 until CR_77LimpaLoteVazio
                            ' deletes it.
                            Call CR_77SalvaLoteEvento(UCase(vLoteControle), vS5001(xCont))

                            vCont1 = vCont1 + 1
                            ' The employer and transmitter fields and the group are set again for
                            ' each event, with values that do not change during the run.
                            vEventos.ideEmpregador.tpInsc = Val(vTpInsc)
                            vEventos.ideEmpregador.nrInsc = vNrInscTrans
                            vEventos.ideTransmissor.tpInsc = Val(vTipoAmbiente)
                            vEventos.ideTransmissor.nrInsc = vTipoProcEventos
                            vEventos.Grupo = 1
                            VBLibrary.VB6ArrayMethods.RedimPreserve6(iValues, 0, vCont1)
                            iValues(vCont1) = New TArquivoEsocial
                            iValues(vCont1).id = UCase(vS5001(xCont))
                            ' The event body is loaded from its copy in the batch folder, located
                            ' through ESO_EVENTO_CONTROLE; without a control row the path is
                            ' empty.
                            iValues(vCont1).Any = oPubFunc.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(vS5001(xCont)))

                            ' xCont2 is not reset between groups, so the progress value keeps
                            ' rising from group to group.
                            xCont2 = xCont2 + 1
                            If pExibe = True Then
                                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...", xCont2 * vProgresso)
                            End If
                        Next xCont

                        ' Writes the last, partly filled batch; an empty group never gets here
                        ' because of the UBound check above.
                        If vCont1 > 0 Then
                            vEventos.eventos.Evento = iValues

                            vEvento = New eSocial
                            vEvento.envioLoteEventos = vEventos

                            oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))
                        End If
                    End If

                    'TIPO EVENTO = 2
                    If VBLibrary.VB6ArrayMethods.UBound6(vS5002, 1) > 0 Then
                        ' Group 2 keeps scan order; besides the 50-event limit it also breaks
                        ' batches at S-2230 events.
                        vCont1 = 0
                        VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                        vLoteControle = CR_77GetLoteControle(2)
                        vEventos = New eSocialEnvioLoteEventos
                        For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vS5002, 1)
                            ' An S-2230 event closes the current batch so that it always starts a
                            ' new one. For example, ids A, B, then an S-2230 C, then D give the
                            ' batches {A, B} and {C, D}. A batch that holds no event yet is not
                            ' written.
                            If CR_77GetEvento2230(vS5002(xCont)) = True And vCont1 > 0 Then
                                vEventos.eventos.Evento = iValues

                                vEvento = New eSocial
                                vEvento.envioLoteEventos = vEventos

                                oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))

                                vEventos = New eSocialEnvioLoteEventos
                                VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                                vLoteControle = CR_77GetLoteControle(2)
                                vCont1 = 0
                            End If

                            ' When an S-2230 event has just closed a batch, vCont1 is 0 here, so
                            ' the two breaks never fire for the same event.
                            If vCont1 = vNumMaxEventosLote Then
                                vEventos.eventos.Evento = iValues

                                vEvento = New eSocial
                                vEvento.envioLoteEventos = vEventos

                                oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))

                                vEventos = New eSocialEnvioLoteEventos
                                VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                                vLoteControle = CR_77GetLoteControle(2)
                                vCont1 = 0
                            End If
                            Call CR_77SalvaLoteEvento(UCase(vLoteControle), vS5002(xCont))

                            vCont1 = vCont1 + 1
                            vEventos.ideEmpregador.tpInsc = Val(vTpInsc)
                            vEventos.ideEmpregador.nrInsc = vNrInscTrans
                            vEventos.ideTransmissor.tpInsc = Val(vTipoAmbiente)
                            vEventos.ideTransmissor.nrInsc = vTipoProcEventos
                            vEventos.Grupo = 2
                            VBLibrary.VB6ArrayMethods.RedimPreserve6(iValues, 0, vCont1)
                            iValues(vCont1) = New TArquivoEsocial
                            iValues(vCont1).id = UCase(vS5002(xCont))
                            iValues(vCont1).Any = oPubFunc.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(vS5002(xCont)))

                            xCont2 = xCont2 + 1
                            If pExibe = True Then
                                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...", xCont2 * vProgresso)
                            End If
                        Next xCont

                        If vCont1 > 0 Then
                            vEventos.eventos.Evento = iValues

                            vEvento = New eSocial
                            vEvento.envioLoteEventos = vEventos

                            oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))
                        End If
                    End If
                    'TIPO EVENTO = 3
                    If VBLibrary.VB6ArrayMethods.UBound6(vS5003, 1) > 0 Then
                        ' Group 3 uses the same 50-event batching as group 1, in scan order and
                        ' without operation sorting.
                        vCont1 = 0
                        VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                        vLoteControle = CR_77GetLoteControle(3)
                        vEventos = New eSocialEnvioLoteEventos
                        For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vS5003, 1)
                            If vCont1 = vNumMaxEventosLote Then
                                vEventos.eventos.Evento = iValues

                                vEvento = New eSocial
                                vEvento.envioLoteEventos = vEventos

                                oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))

                                vEventos = New eSocialEnvioLoteEventos
                                VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                                vLoteControle = CR_77GetLoteControle(3)
                                vCont1 = 0
                            End If
                            Call CR_77SalvaLoteEvento(UCase(vLoteControle), vS5003(xCont))

                            vCont1 = vCont1 + 1
                            vEventos.ideEmpregador.tpInsc = Val(vTpInsc)
                            vEventos.ideEmpregador.nrInsc = vNrInscTrans
                            vEventos.ideTransmissor.tpInsc = Val(vTipoAmbiente)
                            vEventos.ideTransmissor.nrInsc = vTipoProcEventos
                            vEventos.Grupo = 3
                            VBLibrary.VB6ArrayMethods.RedimPreserve6(iValues, 0, vCont1)
                            iValues(vCont1) = New TArquivoEsocial
                            iValues(vCont1).id = UCase(vS5003(xCont))
                            iValues(vCont1).Any = oPubFunc.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(vS5003(xCont)))

                            xCont2 = xCont2 + 1
                            If pExibe = True Then
                                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...", xCont2 * vProgresso)
                            End If
                        Next xCont

                        If vCont1 > 0 Then
                            vEventos.eventos.Evento = iValues

                            vEvento = New eSocial
                            vEvento.envioLoteEventos = vEventos

                            oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))
                        End If
                    End If
                End If
                ' Deletes every control code still at status 0, for any company, including codes
                ' whose events were all refused by CR_77SalvaLoteEvento.
                CR_77LimpaLoteVazio()

                If pExibe = True Then
                    CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
                    ' Closes the progress display once the three groups are done.
                    CR77Lib.oProgresso.CR_Termina()
                    VBLibrary.VB6Methods.DoEvents6()
                End If
            Else
                ' Creates the source folder when it is missing; no batch is made in that run.
                MkDir(gCaminhoGeraXMLeSocial)
            End If
        End If

TrataSaida:
        oEmp = Nothing
        Exit Sub

TrataErro:
        ' Any error ends the run here; batches and links written before the error remain.
        vResp = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume TrataSaida
    End Sub

    ''' <summary>
    ''' Reports whether pTabela can be queried: a SELECT * that runs gives True, and any error,
    ''' whether a missing table or something else, gives False.
    ''' </summary>
    Public Function fSeJaExisteTabela(ByVal pTabela As String) As Boolean
        On Error GoTo Trata_Erro

        Dim vTabela As String
        vTabela = "SELECT * FROM " & pTabela
        HSIS.BDConexao.Execute(vTabela)
        fSeJaExisteTabela = True


Trata_Fim:
        Exit Function
Trata_Erro:
        fSeJaExisteTabela = False
        Resume Trata_Fim
    End Function

    ''' <summary>
    ''' Same steps as CR_77GeraLoteXML, with these differences: file type and id are not
    ''' upper-cased, so a lowercase name is not classified; the type lists lack S1065, S2245, S2260
    ''' and S1295; the employer number is derived inline; each file is copied even when a copy
    ''' already exists; group 1 is ordered only in memory; and group 2 has no S-2230 break.
    ''' </summary>
    Public Sub CR_77GeraLoteXMLBKP140917(ByRef pExibe As Boolean, Optional ByRef pNumArquivos As Object = Nothing)

        'Exibe as mensagens
        '  False - N
        '  True - S
        Dim vResp As Integer
        Dim vProgresso As Double
        Dim vNumArquivos As Integer
        Dim vTotal1 As Integer
        Dim xCont As Integer
        Dim xCont2 As Integer
        Dim vCont1 As Integer
        Dim vTipoEvento As Integer
        Dim vArquivoEvento As String = ""
        Dim vListaArquivos As String = ""
        Dim vLoteControle As String = ""

        Dim vS5001 As Object = Nothing
        Dim vS5002 As Object = Nothing
        Dim vS5003 As Object = Nothing
        Dim hValuesS5001 As Object = Nothing
        Dim hValuesS5002 As Object = Nothing
        Dim hValuesS5003 As Object = Nothing


        Dim iValues() As TArquivoEsocial
       
        Dim vTpNrInsc As String = ""
        Dim vNrInsc As String = ""
        Dim vTpNrInscTrans As String = ""
        Dim vTpInsc As String = ""
        Dim vNrInscTrans As String = ""
        Dim vTipoAmbiente As String = ""
        Dim vTipoProcEventos As String = ""
        Dim vIdEvento As String = ""
        Dim oClsGeraXML As New NS_ClsGeraXML.ClsGeraXML
        Dim oPubFunc As New PubFunctions
        Dim vEventos As Object = Nothing
        Dim vEvento As Object = Nothing

        Dim vDataAct As String = ""
        Dim vHoraAct As String = ""
        Dim vResp02 As Integer
        Dim vNumMaxEventosLote As Integer

        Dim vTypeName As String = ""

        Dim vTimeStamp As Integer

        On Error GoTo TrataErro

        'alterado para N1.3 - 130816
        vNumMaxEventosLote = 50

        If CR77Lib.CR_f77VerificaLicenca(32, 120100032) = False Then
            vResp02 = BuscaDataHoraBanco(vDataAct, vHoraAct)
            If VBLibrary.VB6VariantMethods.DateDiff6("d", VBLibrary.VB6Methods.Format6(vDataAct, "yyyy/mm/dd", 0, 0), VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6("30/11/2017"), "yyyy/mm/dd", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 0 Then
                VBLibrary.VB6Methods.MsgBox6("Licença de uso do Painel de Comunicação do eSocial inválida!", MsgBoxStyle.Critical, "Aviso")
                GoTo TrataSaida
            End If
        End If

        oClsGeraXML = New NS_ClsGeraXML.ClsGeraXML
        oClsGeraXML.CaminhoArquivo = gCaminhoGeraLOTEeSocial & "Lotes\"

        'Define uma array inicial
        VBLibrary.VB6ArrayMethods.Redim6(vS5001, New Integer(1) {})
        VBLibrary.VB6ArrayMethods.Redim6(vS5002, New Integer(1) {})
        VBLibrary.VB6ArrayMethods.Redim6(vS5003, New Integer(1) {})

        Dim vEmp As CREmpMgr80.CRGerenciadorEmpresas
        ' TrataSaida releases oEmp, so a later run in the session makes a new one.
        If oEmp Is Nothing Then oEmp = New CRGerenciadorEmpresas
        vEmp = oEmp
        vEmp.CR_BDClasse = HSIS.BDClasse
        vEmp.CR_BDConexao = HSIS.BDConexao
        vEmp.CR_TempPath = HSIS.DiretorioTemp
        vEmp.CR_CodEmpresa = HSIS.CodEmpresa
        vEmp.CR_TotalSet = False
        vEmp.CR_BuscaEmpresas()

        If vEmp.CR_Retorno = 0 Then
            vTpNrInsc = vEmp.CR_TipoEmpresa
            vEmp = Nothing
            iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

            oFilial.BDConexao = HSIS.BDConexao
            oFilial.BDClasse = HSIS.BDClasse
            oFilial.CodEmpresa = HSIS.CodEmpresa
            oFilial.NroFilial = iFilialResp
            oFilial.Habilitado = 9
            oFilial.TotalSet = False
            oFilial.MontaSet()
            If oFilial.Retorno = 0 Then
                If Val(vTpNrInsc) = teTipoInscricao.tiCNPJ Then
                    vNrInsc = oFilial.CGCCompleto
                Else
                    vNrInsc = oFilial.CPFNumero
                End If
            End If


            oParFil.BD = HSIS.BDConexao
            oParFil.TipoBanco = HSIS.BDClasse
            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            oParFil.FilNroSequencial = 20
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                vTpNrInscTrans = oParFil.FilConteudoParam
            End If

            vTpInsc = Val(vTpNrInsc)
            ' For a CNPJ, natures teNatureza.nt1015, nt1040, nt1074 and nt1163 use the branch's
            ' full number and every other nature keeps only its first 8 characters; a CPF is used
            ' whole.
            If vTpInsc = teTipoInscricao.tiCNPJ Then
                Select Case vTpNrInscTrans
                    Case teNatureza.nt1015, teNatureza.nt1040, teNatureza.nt1074, teNatureza.nt1163
                        vNrInscTrans = vNrInsc
                    Case Else
                        vNrInscTrans = Left(vNrInsc, 8)
                End Select
            Else
                vNrInscTrans = vNrInsc
            End If

            oParFil.BD = HSIS.BDConexao
            oParFil.TipoBanco = HSIS.BDClasse
            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            oParFil.FilNroSequencial = 660
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                vTipoAmbiente = oParFil.FilConteudoParam
            End If

            oParFil.BD = HSIS.BDConexao
            oParFil.TipoBanco = HSIS.BDClasse
            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            oParFil.FilNroSequencial = 670
            oParFil.MontaSet()
            If oParFil.Retorno = 0 Then
                vTipoProcEventos = oParFil.FilConteudoParam
            End If

            'Conta o numero de arquivos XML se ja gerado
            If pExibe = True Then
                vNumArquivos = Val(pNumArquivos)
                vTotal1 = vNumArquivos
                If vTotal1 <> 0 Then
                    vProgresso = 100 / vTotal1
                End If
            Else
                vNumArquivos = CR_77ContaArquivosXML(gCaminhoGeraXMLeSocial)
            End If

            If VBLibrary.VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & "Lotes\", FileAttribute.Directory) = "" Then
                MkDir(gCaminhoGeraLOTEeSocial & "Lotes\")
            End If
            If VBLibrary.VB6Methods.Dir6(gCaminhoGeraXMLeSocial, FileAttribute.Directory) <> "" Then
                vArquivoEvento = gCaminhoGeraXMLeSocial & "*.xml"
                If VBLibrary.VB6Methods.Dir6(vArquivoEvento, FileAttribute.Directory) <> "" Then
                    If VBLibrary.VB6Methods.Dir6(gCaminhoGeraLOTEeSocial, FileAttribute.Directory) = "" Then
                        MkDir(gCaminhoGeraLOTEeSocial)
                    End If

                    Do While vNumArquivos <> 0
                        vListaArquivos = VBLibrary.VB6Methods.Dir6(vArquivoEvento, FileAttribute.Directory)

                        ' The comparison is case-sensitive: a name starting "s2200_" gets type 0,
                        ' is not queued, and is still copied and deleted below.
                        vTypeName = Left(vListaArquivos, 5)
                        vIdEvento = Mid(vListaArquivos, 7, 36)

                        vTipoEvento = 0
                        If vTypeName = "S1000" Then
                            vTipoEvento = 1
                        ElseIf vTypeName = "S1005" Or vTypeName = "S1010" Or vTypeName = "S1020" Or vTypeName = "S1030" Or vTypeName = "S1035" Or vTypeName = "S1040" Or vTypeName = "S1050" Or vTypeName = "S1060" Or vTypeName = "S1070" Or vTypeName = "S1080" Then
                            vTipoEvento = 1
                        ElseIf vTypeName = "S2100" Or vTypeName = "S2190" Or vTypeName = "S2200" Or vTypeName = "S2300" Or vTypeName = "S2400" Or vTypeName = "S2205" Or vTypeName = "S2206" Or vTypeName = "S2306" Or vTypeName = "S2210" Or vTypeName = "S2220" Or vTypeName = "S2230" Or vTypeName = "S3000" Or vTypeName = "S2240" Or vTypeName = "S2241" Or vTypeName = "S2250" Or vTypeName = "S2298" Or vTypeName = "S2299" Or vTypeName = "S2399" Or vTypeName = "S2400" Then
                            vTipoEvento = 2
                        ElseIf vTypeName = "S1200" Or vTypeName = "S1202" Or vTypeName = "S1207" Or vTypeName = "S1210" Or vTypeName = "S1250" Or vTypeName = "S1260" Or vTypeName = "S1270" Or vTypeName = "S1280" Or vTypeName = "S1298" Or vTypeName = "S1299" Or vTypeName = "S1300" Then
                            vTipoEvento = 3
                        End If


                        Dim vRet As Boolean

                        If vTipoEvento = 1 Then

                            vRet = CR_77VerificaLoteEvento(vIdEvento)

                            If vRet = True Then
                                VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5001, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1) + 1})
                                vS5001(VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)) = vIdEvento
                            End If
                        ElseIf (vTipoEvento = 2) Then
                            vRet = CR_77VerificaLoteEvento(vIdEvento)

                            If vRet = True Then
                                VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5002, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5002, 1) + 1})
                                vS5002(VBLibrary.VB6ArrayMethods.UBound6(vS5002, 1)) = vIdEvento
                            End If
                        ElseIf vTipoEvento = 3 Then
                            vRet = CR_77VerificaLoteEvento(vIdEvento)

                            If vRet = True Then
                                VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5003, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5003, 1) + 1})
                                vS5003(VBLibrary.VB6ArrayMethods.UBound6(vS5003, 1)) = vIdEvento
                            End If
                        End If

                        ' The copy runs on every pass; FileCopy overwrites a file of the same name
                        ' already in the batch folder.
                        FileCopy(gCaminhoGeraXMLeSocial & VBLibrary.VB6Methods.Dir6(gCaminhoGeraXMLeSocial & "*.XML", FileAttribute.Archive), gCaminhoGeraLOTEeSocial & VBLibrary.VB6Methods.Dir6(gCaminhoGeraXMLeSocial & "*.XML", FileAttribute.Archive))

                        If VBLibrary.VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & vListaArquivos, FileAttribute.Normal) = "" Then
                            vTimeStamp = VBLibrary.VB6Methods.Timer6()
                            Do
                                If VBLibrary.VB6Methods.Dir6(gCaminhoGeraLOTEeSocial & vListaArquivos, FileAttribute.Normal) <> "" Then GoTo ArquivoCopiado
                                VBLibrary.VB6Methods.DoEvents6()
                            Loop Until VBLibrary.VB6Methods.Timer6() > vTimeStamp + 60

                            If pExibe = True Then
                                VBLibrary.VB6Methods.MsgBox6("ATENÇÃO - Não foi possível gerar lote do arquivo " & vListaArquivos, MsgBoxStyle.Information, Nothing)
                            End If
                        End If
ArquivoCopiado:
                        Kill(gCaminhoGeraXMLeSocial & VBLibrary.VB6Methods.Dir6(gCaminhoGeraXMLeSocial & "*.XML", FileAttribute.Archive))
                        vNumArquivos = vNumArquivos - 1

                        If pExibe = True Then
                            pNumArquivos = vNumArquivos
                        End If
                        If pExibe = True Then
                            VBLibrary.VB6Methods.DoEvents6()
                        End If
                    Loop

                    If pExibe = True Then
                        If Not vTotal1 = 0 Then
                            CR77Lib.oProgresso.CR_iTituloProcesso = "Processando... "
                            CR77Lib.oProgresso.CR_iTituloJanela = "Gerando Lotes para Transmissão"
                        End If
                    End If

                    'TIPO EVENTO = 1
                    If VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1) > 0 Then
                        ' Group 1 is reordered in memory only: E ids, then A, then I, each in scan
                        ' order; ids with no such operation are dropped.
                        VBLibrary.VB6ArrayMethods.Redim6(hValuesS5001, New Integer(1) {})
                        VBLibrary.VB6ArrayMethods.Redim6(hValuesS5002, New Integer(1) {})
                        VBLibrary.VB6ArrayMethods.Redim6(hValuesS5003, New Integer(1) {})

                        For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)
                            If CR_77GetOperacaoEvento(vS5001(xCont)) = "E" Then
                                VBLibrary.VB6ArrayMethods.RedimPreserve6(hValuesS5001, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(hValuesS5001, 1) + 1})
                                hValuesS5001(VBLibrary.VB6ArrayMethods.UBound6(hValuesS5001, 1)) = vS5001(xCont)
                            ElseIf CR_77GetOperacaoEvento(vS5001(xCont)) = "A" Then
                                VBLibrary.VB6ArrayMethods.RedimPreserve6(hValuesS5002, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(hValuesS5002, 1) + 1})
                                hValuesS5002(VBLibrary.VB6ArrayMethods.UBound6(hValuesS5002, 1)) = vS5001(xCont)
                            ElseIf CR_77GetOperacaoEvento(vS5001(xCont)) = "I" Then
                                VBLibrary.VB6ArrayMethods.RedimPreserve6(hValuesS5003, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(hValuesS5003, 1) + 1})
                                hValuesS5003(VBLibrary.VB6ArrayMethods.UBound6(hValuesS5003, 1)) = vS5001(xCont)
                            End If
                        Next xCont
                        VBLibrary.VB6ArrayMethods.Redim6(vS5001, New Integer(1) {})

                        For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(hValuesS5001, 1)
                            VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5001, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1) + 1})
                            vS5001(VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)) = hValuesS5001(xCont)
                        Next

                        For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(hValuesS5002, 1)
                            VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5001, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1) + 1})
                            vS5001(VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)) = hValuesS5002(xCont)
                        Next

                        For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(hValuesS5003, 1)
                            VBLibrary.VB6ArrayMethods.RedimPreserve6(vS5001, New Integer() {0, VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1) + 1})
                            vS5001(VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)) = hValuesS5003(xCont)
                        Next

                        vCont1 = 0
                        VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                        vLoteControle = CR_77GetLoteControle(1)
                        vEventos = New eSocialEnvioLoteEventos
                        For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vS5001, 1)
                            If vCont1 = vNumMaxEventosLote Then
                                vEventos.eventos.Evento = iValues

                                vEvento = New eSocial
                                vEvento.envioLoteEventos = vEventos

                                oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))

                                vEventos = New eSocialEnvioLoteEventos
                                VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                                vLoteControle = CR_77GetLoteControle(1)
                                vCont1 = 0
                            End If
                            Call CR_77SalvaLoteEvento(UCase(vLoteControle), vS5001(xCont))

                            vCont1 = vCont1 + 1
                            vEventos.ideEmpregador.tpInsc = Val(vTpInsc)
                            vEventos.ideEmpregador.nrInsc = vNrInscTrans
                            vEventos.ideTransmissor.tpInsc = Val(vTipoAmbiente)
                            vEventos.ideTransmissor.nrInsc = vTipoProcEventos
                            vEventos.Grupo = 1
                            VBLibrary.VB6ArrayMethods.RedimPreserve6(iValues, 0, vCont1)
                            iValues(vCont1) = New TArquivoEsocial
                            iValues(vCont1).id = vS5001(xCont)
                            iValues(vCont1).Any = oPubFunc.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(vS5001(xCont)))

                            xCont2 = xCont2 + 1
                            If pExibe = True Then
                                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...", xCont2 * vProgresso)
                            End If
                        Next xCont

                        If vCont1 > 0 Then
                            vEventos.eventos.Evento = iValues

                            vEvento = New eSocial
                            vEvento.envioLoteEventos = vEventos

                            oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))
                        End If
                    End If

                    'TIPO EVENTO = 2
                    If VBLibrary.VB6ArrayMethods.UBound6(vS5002, 1) > 0 Then
                        vCont1 = 0
                        VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                        vLoteControle = CR_77GetLoteControle(2)
                        vEventos = New eSocialEnvioLoteEventos
                        ' Group 2 is split only by the 50-event limit here, so 75 ids give batches
                        ' of 50 and 25.
                        For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vS5002, 1)
                            If vCont1 = vNumMaxEventosLote Then
                                vEventos.eventos.Evento = iValues

                                vEvento = New eSocial
                                vEvento.envioLoteEventos = vEventos

                                oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))

                                vEventos = New eSocialEnvioLoteEventos
                                VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                                vLoteControle = CR_77GetLoteControle(2)
                                vCont1 = 0
                            End If
                            Call CR_77SalvaLoteEvento(UCase(vLoteControle), vS5002(xCont))

                            vCont1 = vCont1 + 1
                            vEventos.ideEmpregador.tpInsc = Val(vTpInsc)
                            vEventos.ideEmpregador.nrInsc = vNrInscTrans
                            vEventos.ideTransmissor.tpInsc = Val(vTipoAmbiente)
                            vEventos.ideTransmissor.nrInsc = vTipoProcEventos
                            vEventos.Grupo = 2
                            VBLibrary.VB6ArrayMethods.RedimPreserve6(iValues, 0, vCont1)
                            iValues(vCont1) = New TArquivoEsocial
                            iValues(vCont1).id = vS5002(xCont)
                            iValues(vCont1).Any = oPubFunc.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(vS5002(xCont)))

                            xCont2 = xCont2 + 1
                            If pExibe = True Then
                                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...", xCont2 * vProgresso)
                            End If
                        Next xCont

                        If vCont1 > 0 Then
                            vEventos.eventos.Evento = iValues

                            vEvento = New eSocial
                            vEvento.envioLoteEventos = vEventos

                            oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))
                        End If
                    End If
                    'TIPO EVENTO = 3
                    If VBLibrary.VB6ArrayMethods.UBound6(vS5003, 1) > 0 Then
                        vCont1 = 0
                        VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                        vLoteControle = CR_77GetLoteControle(3)
                        vEventos = New eSocialEnvioLoteEventos
                        For xCont = 1 To VBLibrary.VB6ArrayMethods.UBound6(vS5003, 1)
                            If vCont1 = vNumMaxEventosLote Then
                                vEventos.eventos.Evento = iValues

                                vEvento = New eSocial
                                vEvento.envioLoteEventos = vEventos

                                oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))

                                vEventos = New eSocialEnvioLoteEventos
                                VBLibrary.VB6ArrayMethods.Redim6(iValues, 0, 0)

                                vLoteControle = CR_77GetLoteControle(3)
                                vCont1 = 0
                            End If
                            Call CR_77SalvaLoteEvento(UCase(vLoteControle), vS5003(xCont))

                            vCont1 = vCont1 + 1
                            vEventos.ideEmpregador.tpInsc = Val(vTpInsc)
                            vEventos.ideEmpregador.nrInsc = vNrInscTrans
                            vEventos.ideTransmissor.tpInsc = Val(vTipoAmbiente)
                            vEventos.ideTransmissor.nrInsc = vTipoProcEventos
                            vEventos.Grupo = 3
                            VBLibrary.VB6ArrayMethods.RedimPreserve6(iValues, 0, vCont1)
                            iValues(vCont1) = New TArquivoEsocial
                            iValues(vCont1).id = vS5003(xCont)
                            iValues(vCont1).Any = oPubFunc.LoadXmlFromXmlElement(CR_77BuscaArquivoEvento(vS5003(xCont)))

                            xCont2 = xCont2 + 1
                            If pExibe = True Then
                                CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Lote de Eventos ao Ambiente do eSocial...", xCont2 * vProgresso)
                            End If
                        Next xCont

                        If vCont1 > 0 Then
                            vEventos.eventos.Evento = iValues

                            vEvento = New eSocial
                            vEvento.envioLoteEventos = vEventos

                            oClsGeraXML.GerarLote(hTipoArquivoXSD.iLoteEventos, vEvento, UCase(vLoteControle))
                        End If
                    End If
                End If

                CR_77LimpaLoteVazio()

                If pExibe = True Then
                    CR77Lib.oProgresso.CR_SetProgresso("Gerando envio do Evento ao Ambiente do eSocial...", 100)
                    CR77Lib.oProgresso.CR_Termina()
                    VBLibrary.VB6Methods.DoEvents6()
                End If
            Else
                MkDir(gCaminhoGeraXMLeSocial)
            End If
        End If

TrataSaida:
        oEmp = Nothing
        Exit Sub

TrataErro:
        vResp = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
        Resume TrataSaida
    End Sub

    ''' <summary>
    ''' Creates and registers a control code: "HP", company code, group number, date as yyyymmdd,
    ''' time as hhmmss and a 5-digit sequence. The sequence is 00000 when no existing code contains
    ''' the same prefix, otherwise the highest sequence found plus one; two calls for the same group
    ''' in the same second get 00000 and 00001. The code is inserted at status 0 with the
    ''' display-formatted date and time. Any error returns an empty string.
    ''' </summary>
    Public Function CR_77GetLoteControle(ByRef pGrupo As Integer) As String
        Dim vSql As String = ""
        Dim RsTemp As ADODB.Recordset = Nothing
        Dim vDataHoraControle As String = ""
        Dim vHoraControle As String = ""
        Dim vLoteControle As String = ""
        Dim vSequencial As Integer
        Dim vControleExibe As String = ""
        Dim vHoraExibe As String = ""

        On Error GoTo TrataErro

        ' Date and time come from the local clock, so codes follow the workstation's clock.
        vDataHoraControle = VBLibrary.VB6Methods.Format6(Today, "yyyymmdd", 0, 0)
        vControleExibe = Right(vDataHoraControle, 2) & "/" & Mid(vDataHoraControle, 5, 2) & "/" & Left(vDataHoraControle, 4)

        vHoraControle = VBLibrary.VB6Methods.Format6(TimeOfDay, "hhmmss", 0, 0)
        vHoraExibe = Left(vHoraControle, 2) & ":" & Mid(vHoraControle, 3, 2) & ":" & Right(vHoraControle, 2)

        vLoteControle = "HP" & HSIS.CodEmpresa & pGrupo & vDataHoraControle & vHoraControle

        vSql = ""
        vSql = vSql & " SELECT * FROM ESO_PROT_CONT "
        ' The prefix includes the second and the group, so only codes made for the same group in
        ' the same second count toward the sequence.
        vSql = vSql & " WHERE CodProtControle like '%" & vLoteControle & "%'"
        ' Descending order puts the highest sequence first; with an equal prefix and a zero-padded
        ' 5-digit suffix, text order matches number order.
        vSql = vSql & " ORDER BY CodProtControle DESC "
        RsTemp = HSIS.BDConexao.Execute(vSql)


        If RsTemp.EOF Then
            vLoteControle = "HP" & HSIS.CodEmpresa & pGrupo & vDataHoraControle & vHoraControle & "00000"
        Else
            vSequencial = Val(Right(RsTemp.Fields("CodProtControle").Value, 5))
            vSequencial = vSequencial + 1
            ' Right("00000" & n, 5) pads the sequence: 7 becomes "00007", and 100000 would keep
            ' only its last five digits, "00000".
            vLoteControle = "HP" & HSIS.CodEmpresa & pGrupo & vDataHoraControle & vHoraControle & Right("00000" & vSequencial, 5)
        End If

        vSql = "INSERT INTO ESO_PROT_CONT"
        vSql = vSql & "(CodProtControle, StatusLote, DataConsulta, HoraConsulta)"
        ' DataConsulta gets the dd/mm/yyyy date converted by CR_FormatDataEdit for the current
        ' database class; HoraConsulta gets hh:mm:ss as text.
        vSql = vSql & " VALUES ('" & vLoteControle & "', 0, " & CR77Lib.oLib.CR_FormatDataEdit(vControleExibe, HSIS.BDClasse, "") & ", '" & vHoraExibe & "')"
        HSIS.BDConexao.Execute(vSql)

        CR_77GetLoteControle = vLoteControle

TrataErroSai:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing

        Exit Function

TrataErro:
        CR_77GetLoteControle = ""
        Resume TrataErroSai


    End Function

    ''' <summary>
    ''' Links event pEvento to control code pProtocoloControle in ESO_PROT_CONT_EVT and marks the
    ''' code as holding events. The link is added only when the id has none yet, unless global
    ''' parameter 4 is "S", which allows the same id in several codes. Errors are ignored; steps
    ''' already run stay done.
    ''' </summary>
    Public Sub CR_77SalvaLoteEvento(ByRef pProtocoloControle As String, ByRef pEvento As Object)
        Dim vSql As String = ""
        Dim RsTemp As ADODB.Recordset = Nothing

        On Error GoTo TrataErro

        vSql = ""
        vSql = vSql & " SELECT * FROM ESO_PROT_CONT_EVT "
        vSql = vSql & " WHERE IdEvento = '" & fSqlTexto(pEvento) & "'"
        RsTemp = HSIS.BDConexao.Execute(vSql)

        ' Both sides of Or are evaluated, so the global parameter is read even when the id is new.
        If RsTemp.EOF Or CR77Lib.oModObj.CR_fGetParamGlobalESocial(4) = "S" Then
            vSql = "INSERT INTO ESO_PROT_CONT_EVT"
            vSql = vSql & "(CodProtControle, IdEvento)"
            vSql = vSql & " VALUES ('" & fSqlTexto(pProtocoloControle) & "', '" & fSqlTexto(pEvento) & "')"
            HSIS.BDConexao.Execute(vSql)

            ' The status is set on every link, so a code reaches 1 with its first event and stays
            ' there for later ones.
            CR_77TrocaStatusLote(pProtocoloControle, 1)
        End If

TrataErroSai:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Sub

TrataErro:
        Resume TrataErroSai
    End Sub

    ''' <summary>
    ''' Same linking as CR_77SalvaLoteEvento, but an id already in ESO_PROT_CONT_EVT is left alone
    ''' whatever global parameter 4 says, so each id gets at most one link here.
    ''' </summary>
    Public Sub CR_77CriaLoteXML(ByRef pProtocoloControle As String, ByRef pEvento As Object)
        Dim vSql As String = ""
        Dim RsTemp As ADODB.Recordset = Nothing
        Dim vLoteControle As New Object

        On Error GoTo TrataErro

        vSql = ""
        vSql = vSql & " SELECT * FROM ESO_PROT_CONT_EVT "
        vSql = vSql & " WHERE IdEvento = '" & fSqlTexto(pEvento) & "'"
        RsTemp = HSIS.BDConexao.Execute(vSql)

        If RsTemp.EOF Then
            vSql = "INSERT INTO ESO_PROT_CONT_EVT"
            vSql = vSql & "(CodProtControle, IdEvento)"
            vSql = vSql & " VALUES ('" & fSqlTexto(pProtocoloControle) & "', '" & fSqlTexto(pEvento) & "')"
            HSIS.BDConexao.Execute(vSql)

            CR_77TrocaStatusLote(pProtocoloControle, 1)
        End If


TrataErroSai:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Sub

TrataErro:
        Resume TrataErroSai
    End Sub

    ''' <summary>
    ''' Decides whether an id may go into a new batch: True when global parameter 4 is "S" or when
    ''' the id has no row in ESO_PROT_CONT_EVT. If the query fails, the result is what was set
    ''' before, True only if parameter 4 had already been read as "S".
    ''' </summary>
    Public Function CR_77VerificaLoteEvento(ByRef pEvento As Object) As Boolean
        Dim vSql As String = ""
        Dim RsTemp As ADODB.Recordset = Nothing

        On Error GoTo TrataErro

        CR_77VerificaLoteEvento = False
        ' The override is set first; an already linked id then keeps True, because the EOF check
        ' below only ever sets True.
        If CR77Lib.oModObj.CR_fGetParamGlobalESocial(4) = "S" Then CR_77VerificaLoteEvento = True

        vSql = ""
        vSql = vSql & " SELECT * FROM ESO_PROT_CONT_EVT "
        vSql = vSql & " WHERE IdEvento = '" & fSqlTexto(pEvento) & "'"
        RsTemp = HSIS.BDConexao.Execute(vSql)

        If RsTemp.EOF Then
            CR_77VerificaLoteEvento = True
        End If


TrataErroSai:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function

TrataErro:
        Resume TrataErroSai

    End Function

    ''' <summary>
    ''' Returns the Operacao value of a group 1 event. The event type is read from
    ''' ESO_EVENTO_CONTROLE by Idchave and picks the table for that type; Operacao is then read from
    ''' that table by IdEvento. A missing control row, a missing row in the type's table or a type
    ''' outside this list gives an empty string, which the batching code treats as no operation.
    ''' </summary>
    Public Function CR_77GetOperacaoEvento(ByRef pEvento As Object) As String
        Dim vSql As String = ""
        Dim RsTemp As ADODB.Recordset = Nothing
        Dim RsTemp1 As ADODB.Recordset = Nothing
        Dim vTable As String = ""

        On Error GoTo TrataErro

        CR_77GetOperacaoEvento = ""
        vSql = ""
        vSql = vSql & " SELECT * FROM ESO_EVENTO_CONTROLE "
        vSql = vSql & " WHERE Idchave = '" & fSqlTexto(pEvento) & "'"
        RsTemp = HSIS.BDConexao.Execute(vSql)

        If Not RsTemp.EOF Then
            vTable = ""
            ' Types here carry a hyphen ("S-1000"), unlike the file names ("S1000").
            If RsTemp.Fields("Evento").Value = "S-1000" Then
                vTable = "ESO_S1000_TAB_EMPREGADOR"
            ElseIf RsTemp.Fields("Evento").Value = "S-1005" Then
                vTable = "ESO_S1005_TAB_ESTABELECIMENTO"
            ElseIf RsTemp.Fields("Evento").Value = "S-1010" Then
                vTable = "ESO_S1010_TAB_RUBRICA"
            ElseIf RsTemp.Fields("Evento").Value = "S-1020" Then
                vTable = "ESO_S1020_TAB_LOTACAO"
            ElseIf RsTemp.Fields("Evento").Value = "S-1030" Then
                vTable = "ESO_S1030_TAB_CARGO"
            ElseIf RsTemp.Fields("Evento").Value = "S-1035" Then
                vTable = "ESO_S1035_CARR_PUB"
            ElseIf RsTemp.Fields("Evento").Value = "S-1040" Then
                vTable = "ESO_S1040_TAB_FUNCAOCC"
            ElseIf RsTemp.Fields("Evento").Value = "S-1050" Then
                vTable = "ESO_S1050_TAB_HORARIO"
            ElseIf RsTemp.Fields("Evento").Value = "S-1060" Then
                vTable = "ESO_S1060_TAB_AMB_TRABALHO"
            ElseIf RsTemp.Fields("Evento").Value = "S-1065" Then
                vTable = "ESO_S1065_TAB_EQP_PROT"
            ElseIf RsTemp.Fields("Evento").Value = "S-1070" Then
                vTable = "ESO_S1070_TAB_PROCESSO"
            ElseIf RsTemp.Fields("Evento").Value = "S-1080" Then
                vTable = "ESO_S1080_TAB_OPERPORTUARIO"
            End If

            vSql = ""
            vSql = vSql & " SELECT Operacao FROM " & vTable
            vSql = vSql & " WHERE IdEvento = '" & fSqlTexto(pEvento) & "'"
            RsTemp1 = HSIS.BDConexao.Execute(vSql)

            If Not RsTemp1.EOF Then
                CR_77GetOperacaoEvento = "" & RsTemp1.Fields("Operacao").Value
            Else
                CR_77GetOperacaoEvento = ""
            End If
        End If


TrataErroSai:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function

TrataErro:
        Resume TrataErroSai
    End Function


    ''' <summary>
    ''' True only when the id's control row has Evento "S-2230"; a missing row or an error gives
    ''' False. Group 2 uses it to start a new batch.
    ''' </summary>
    Public Function CR_77GetEvento2230(ByRef pEvento As Object) As Boolean
        Dim vSql As String = ""
        Dim RsTemp As ADODB.Recordset = Nothing

        On Error GoTo TrataErro

        CR_77GetEvento2230 = False
        vSql = ""
        vSql = vSql & " SELECT * FROM ESO_EVENTO_CONTROLE "
        vSql = vSql & " WHERE Idchave = '" & fSqlTexto(pEvento) & "'"
        RsTemp = HSIS.BDConexao.Execute(vSql)

        If Not RsTemp.EOF Then
            If RsTemp.Fields("Evento").Value = "S-2230" Then
                CR_77GetEvento2230 = True
            End If
        End If


TrataErroSai:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function

TrataErro:
        Resume TrataErroSai

    End Function

    ''' <summary>
    ''' True when the ESO_CAD_TRABALHADOR row for the id has cadIni "S"; a missing row, any other
    ''' value or an error gives False.
    ''' </summary>
    Public Function CR_77GetCadInicial(ByRef pEvento As Object) As Boolean
        Dim vSql As String = ""
        Dim RsTemp As ADODB.Recordset = Nothing

        On Error GoTo TrataErro

        CR_77GetCadInicial = False
        vSql = ""
        vSql = vSql & " SELECT * FROM ESO_CAD_TRABALHADOR "
        vSql = vSql & " WHERE IdEvento = '" & fSqlTexto(pEvento) & "'"
        RsTemp = HSIS.BDConexao.Execute(vSql)

        If Not RsTemp.EOF Then
            If RsTemp.Fields("cadIni").Value = "S" Then
                CR_77GetCadInicial = True
            Else
                CR_77GetCadInicial = False
            End If

        End If


TrataErroSai:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function

TrataErro:
        Resume TrataErroSai

    End Function

    ''' <summary>
    ''' Sets StatusLote of one control code; errors are ignored. Batch generation calls it with 1
    ''' after linking an event.
    ''' </summary>
    Public Sub CR_77TrocaStatusLote(ByRef pProtocoloControle As String, ByRef pStatus As Integer)
        Dim vSql As String = ""

        On Error GoTo TrataErro

        vSql = ""
        vSql = vSql & " UPDATE ESO_PROT_CONT SET StatusLote = " & pStatus
        vSql = vSql & " WHERE CodProtControle = '" & fSqlTexto(pProtocoloControle) & "'"
        HSIS.BDConexao.Execute(vSql)

TrataErroSai:
        Exit Sub

TrataErro:
        Resume TrataErroSai
    End Sub

    ''' <summary>
    ''' Moves this company's control codes from status 3 to 5. The filter compares the first
    ''' Len(company)+2 characters of the code with "HP" and the company code, e.g. company "07"
    ''' compares 4 characters with "HP07", using each database class's substring function. For a
    ''' class not listed no filter is added and the update covers every company's codes.
    ''' </summary>
    Public Sub CR_77RemoveLoteFalha()
        Dim vSql As String = ""

        On Error GoTo TrataErro

        vSql = ""
        vSql = vSql & " UPDATE ESO_PROT_CONT SET StatusLote = 5"
        vSql = vSql & " WHERE StatusLote = 3"
        If HSIS.BDClasse = TLbBanco.tbCache Then
            vSql = vSql & " AND MID(CodProtControle, 1, " & VBLibrary.VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = TLbBanco.tbOracle Then
            vSql = vSql & " AND SUBSTR(CodProtControle, 1, " & VBLibrary.VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = TLbBanco.tbSQLServer Then
            vSql = vSql & " AND SUBSTRING(CodProtControle, 1, " & VBLibrary.VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = TLbBanco.tbInformix Then
            vSql = vSql & " AND SUBSTR(CodProtControle, 1, " & VBLibrary.VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        ElseIf HSIS.BDClasse = TLbBanco.tbSybase Then
            vSql = vSql & " AND SUBSTRING(CodProtControle, 1, " & VBLibrary.VB6Methods.Len6(HSIS.CodEmpresa) + 2 & ") = 'HP" & HSIS.CodEmpresa & "'"
        End If
        HSIS.BDConexao.Execute(vSql)

TrataErroSai:
        Exit Sub

TrataErro:
        Resume TrataErroSai
    End Sub

    ''' <summary>
    ''' Deletes all control codes still at status 0, for every company; batch generation runs it at
    ''' the end so codes that never got an event do not remain.
    ''' </summary>
    Public Sub CR_77LimpaLoteVazio()
        Dim vSql As String = ""

        On Error GoTo TrataErro

        vSql = ""
        vSql = vSql & " DELETE FROM ESO_PROT_CONT WHERE Statuslote = 0 "
        HSIS.BDConexao.Execute(vSql)

TrataErroSai:
        Exit Sub

TrataErro:
        Resume TrataErroSai
    End Sub

    ''' <summary>
    ''' Toggles bold on every cell of grid row Linha and, when DesmarcarOutras is set, clears bold
    ''' from other rows, so bold marks the chosen row. The grid is late-bound and must offer
    ''' FixedRows, Rows, Cols, Row, Col, Redraw and CellFontBold. Header rows are ignored: with one
    ''' fixed row, Linha 0 returns at once.
    ''' </summary>
    Public Sub CR_77SelecionaLinhaGrid(ByRef Objeto As Object, ByRef Linha As Integer, ByRef DesmarcarOutras As Boolean)
        Dim limCol As Integer
        Dim iCols As Integer
        Dim iRows As Integer
        Dim iRowFix As Integer

        With Objeto

            iRowFix = .FixedRows
            If Linha <= iRowFix - 1 Then Exit Sub

            ' Redrawing is off while Row and Col move cell by cell and is turned back on at the
            ' end.
            .Redraw = False
            .Row = Linha
            limCol = Objeto.Cols - 1

            For iCols = 0 To limCol

                Objeto.Col = iCols
                ' Each cell is flipped on its own, so a partly bold row stays partly bold with its
                ' states swapped.
                If .CellFontBold = True Then
                    .CellFontBold = False
                Else
                    .CellFontBold = True
                End If

            Next iCols

            'Tira a selecao das outras linhas
            If .Rows > iRowFix + 1 And DesmarcarOutras Then

                For iRows = iRowFix To (.Rows - 1)

                    .Row = iRows
                    .Col = 0
                    If .CellFontBold = True And iRows <> Linha Then
                        limCol = Objeto.Cols - 1
                        For iCols = 0 To limCol
                            Objeto.Col = iCols
                            .CellFontBold = False
                        Next iCols
                    End If

                Next iRows
            End If

            ' Row is set back to Linha so the grid ends on the chosen row.
            .Row = Linha
            .Redraw = True

        End With

    End Sub

    ''' <summary>
    ''' Returns the chavecript value stored for company pEmpresa and branch pFilial in
    ''' ESO_CERTIFICADO_DIGITAL, or an empty string when the column does not exist or no row
    ''' matches. An error jumps to the end and returns what had been set so far.
    ''' </summary>
    Public Function BuscaSerialCertificado(ByRef pEmpresa As String, ByRef pFilial As Integer) As String
        Dim vSQL As String = ""
        Dim RsTemp As ADODB.Recordset

        On Error GoTo TrataErro

        BuscaSerialCertificado = ""

        If CR77Lib.oModObj.CR_f77ExisteColunaTabela("ESO_CERTIFICADO_DIGITAL", "chavecript") = True Then

            vSQL = ""
            vSQL = vSQL & " SELECT * FROM ESO_CERTIFICADO_DIGITAL "
            vSQL = vSQL & " WHERE CodEmpresa = '" & fSqlTexto(pEmpresa) & "'"
            vSQL = vSQL & " AND NroFilial = " & pFilial
            RsTemp = HSIS.BDConexao.Execute(vSQL)
            If Not RsTemp.EOF Then
                BuscaSerialCertificado = "" & RsTemp.Fields("chavecript").Value
            End If
        End If
TrataErro:
    End Function

    ''' <summary>
    ''' Reads the database date and time into pDataRet and pHoraRet with a query written for each
    ''' database class and translated by CR77Lib.oSQL.CR_Traduz. Returns 0 after the query runs, 1
    ''' when translation fails (both strings stay empty), and 1 on any error, when the local clock
    ''' fills them as dd/mm/yyyy and hh:mm:ss.
    ''' </summary>
    Public Function BuscaDataHoraBanco(ByRef pDataRet As String, ByRef pHoraRet As String) As Short
        Dim oComm As ADODB.Command
        Dim vSql As String
        Dim RsTemp10 As ADODB.Recordset = Nothing

        On Error GoTo Trata_Erro

        'Captura Data e Hora Sistema
        oComm = New ADODB.CommandClass
        With oComm
            .ActiveConnection.ConnectionString = HSIS.BDConexao.ConnectionString
            .CommandType = CommandTypeEnum.adCmdText
            .Prepared = True
        End With

        pDataRet = ""
        pHoraRet = ""

        vSql = ""
        ' Each case returns the columns DataBanco and HoraBanco; classes not listed use the
        ' standard CURRENT_DATE form.
        Select Case HSIS.BDClasse
            Case TLbBanco.tbCache
                vSql = "SELECT DATE() AS DataBanco, TIME() AS HoraBanco"
            Case TLbBanco.tbSQLServer
                vSql = "SELECT CONVERT (date, GETDATE()) as DataBanco, CONVERT(VARCHAR(11),GETDATE(),114) as HoraBanco"
            Case TLbBanco.tbOracle
                vSql = "SELECT to_char(sysdate, 'dd/mm/yyyy') as DataBanco, " _
                & " to_char(sysdate, 'hh24:mi:ss') as HoraBanco FROM DUAL"
            Case TLbBanco.tbInformix
                vSql = "SELECT CURRENT_DATE as DataBanco, CURRENT_TIME as HoraBanco"
            Case TLbBanco.tbSybase
                vSql = "SELECT CURRENT_DATE as DataBanco, CURRENT_TIME as HoraBanco FROM DUMMY"
            Case Else
                vSql = "SELECT CURRENT_DATE as DataBanco, CURRENT_TIME as HoraBanco"
        End Select
        With CR77Lib.oSQL
            If .CR_Traduz(vSql, True) Then
                RsTemp10 = HSIS.BDConexao.Execute(.CR_SQLGerado)
            Else
                BuscaDataHoraBanco = 1
                GoTo TrataSaida
            End If
        End With
        ' A query with no row leaves both strings empty and still returns 0.
        If Not RsTemp10.EOF Then
            pDataRet = "" & RsTemp10.Fields("DataBanco").Value
            pHoraRet = "" & RsTemp10.Fields("HoraBanco").Value
        End If

        BuscaDataHoraBanco = 0

TrataSaida:
        oComm = Nothing
        Exit Function
Trata_Erro:
        pDataRet = VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0)
        pHoraRet = Left(VBLibrary.VB6Methods.Format6(TimeOfDay, "hh:mm:ss", 0, 0), 8)
        BuscaDataHoraBanco = 1
        Resume TrataSaida
        Resume


    End Function


    ''' <summary>
    ''' Builds the path of an event's copy in the batch folder from its control row: "S", the last
    ''' four characters of Evento, "_", the id and ".xml". For Evento "S-2200" and id X the result
    ''' is gCaminhoGeraLOTEeSocial &amp; "S2200_X.xml", the name the scan copied there. No control
    ''' row or an error gives an empty string.
    ''' </summary>
    Public Function CR_77BuscaArquivoEvento(ByRef pEvento As Object) As String
        Dim vSql As String = ""
        Dim RsTemp As ADODB.Recordset = Nothing

        On Error GoTo TrataErro

        CR_77BuscaArquivoEvento = ""
        vSql = ""
        vSql = vSql & " SELECT * FROM ESO_EVENTO_CONTROLE "
        vSql = vSql & " WHERE IdChave = '" & fSqlTexto(pEvento) & "'"
        RsTemp = HSIS.BDConexao.Execute(vSql)

        If Not RsTemp.EOF Then
            CR_77BuscaArquivoEvento = gCaminhoGeraLOTEeSocial & "S" & Right(RsTemp.Fields("Evento").Value, 4) & "_" & pEvento & ".xml"
        End If

TrataErroSai:
        If Not RsTemp Is Nothing Then
            RsTemp.Close()
        End If
        RsTemp = Nothing
        Exit Function

TrataErro:
        Resume TrataErroSai
    End Function

End Module
