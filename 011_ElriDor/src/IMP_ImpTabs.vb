' Copies the rows of the checked tables from the source connection CRLibCnx.ORIG into the
' destination connection CRLibCnx.HDIC, using generated DELETE and INSERT statements. Connecting
' checks the source's version and dictionary; lsListaTabs then fills List1 from the dictionary,
' restoring each check from DbExp70.ini, and sCarregaCompets fills the competence combos when a
' FICHAFINANC table is present. cmdProcessa_Click walks List1. For each checked table it clears
' the destination table, or one competence range of it, and inserts the source rows one at a time,
' logging to Export.log. The gfPare field and the error handler's restart flags steer that loop,
' and Form_Unload writes the checks back to the INI file.
Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Class IMP_ImpTabs
    Dim lsLista As String = ""
    ''' <summary>
    ''' Stop request. cmdPare_Click sets it to True, stored as -1 in a Short. cmdProcessa_Click
    ''' clears it at the start and tests it before each table and before each row.
    ''' </summary>
    Private gfPare As Short
    Private liLOpen As Short
    ''' <summary>
    ''' True only while sCarregaCompets picks the first combo entries; its Trata_Fim resets it on
    ''' both the success and the error path.
    ''' </summary>
    Private lfLoading As Boolean
    ''' <summary>
    ''' Set by lsListaTabs when FICHAFINANC_DETALHE or FICHAFINANC_HEADER gets listed; the connect
    ''' click then loads the competences and enables tab 1.
    ''' </summary>
    Private FlagExisteFF As Boolean

    ''' <summary>
    ''' Option 0 makes the connect button call sConecta; the other option opens DIC_ConexaoIndep
    ''' instead.
    ''' </summary>
    Public optBDConvCnx As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    ''' <summary>
    ''' Option 0 makes the error handler drop the failing row and continue the table; the other
    ''' option abandons the rest of the failing table.
    ''' </summary>
    Public optTratErro As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)

    ''' <summary>
    ''' Fills both competence combos with each distinct finDataCompet from the source detail table,
    ''' written as year/month from the value's first four and last two characters. For example,
    ''' 202403 becomes "2024/03". cmdProcessa_Click reverses the slice to get 202403 back for its
    ''' WHERE clauses.
    ''' </summary>
    Public Sub sCarregaCompets()
        On Error GoTo Trata_Erro

        Const ksSql = "SELECT DISTINCT finDataCompet FROM FICHAFINANC_DETALHE"
        Dim rst As ADODB.Recordset = Nothing

        Dim lsSql As String

        cbCompIni.Clear()
        cbCompFim.Clear()
        lsSql = ksSql

        rst = CRLibCnx.ORIG.Cnx.Execute(lsSql, , 0)
        Do Until rst.EOF
            cbCompIni.AddItem(Strings.Left(rst.Fields("finDataCompet").Value, 4) & "/" & Strings.Right(rst.Fields("finDataCompet").Value, 2))
            cbCompFim.AddItem(Strings.Left(rst.Fields("finDataCompet").Value, 4) & "/" & Strings.Right(rst.Fields("finDataCompet").Value, 2))
            rst.MoveNext()
        Loop
        lfLoading = True
        If cbCompIni.ListCount > 0 Then cbCompIni.ListIndex = 0
        If cbCompFim.ListCount > 0 Then cbCompFim.ListIndex = 0

Trata_Fim:
        ' Reached on success and after an error alike, so the recordset is closed and lfLoading
        ' cleared either way.
        If rst IsNot Nothing Then rst.Close()
        rst = Nothing

        lfLoading = False
        Exit Sub

Trata_Erro:
        MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton1, "Carga das Datas de Competencias")
        Resume Trata_Fim
    End Sub


    ''' <summary>
    ''' The source must be open, must have a version text containing "77", and must hold the
    ''' dictionary before the table list is loaded. A failed check closes and drops ORIG.Cnx and
    ''' leaves the list as it was.
    ''' </summary>
    Private Sub cmdConectaBDConv_Click() Handles cmdConectaBDConv.Click
        Dim lsAux As String

        If optBDConvCnx(0).Value Then
            sConecta()
        Else
            DIC_ConexaoIndep.Show(1)
            CRLibCnx.ORIG = CRLibCnx.ICNX
            CRLibCnx.ICNX.Cnx = Nothing
        End If

        With CRLibCnx.ORIG
            If .BDAberto Then
                Me.lblConvStatus.Caption = "Conectado: " + .DSN + " (" + CRLibCnx.I_vBDNome(CRLibCnx.ORIG.BDTipo) + ")"
                ''Le versao do BD
                lsAux = fBuscaVersaoBD(CRLibCnx.ORIG.Cnx)
                ' Any version text with "77" anywhere in it passes this test.
                If InStr(lsAux, "77") = 0 Then
                    MsgBox6("BD não atualizado para a versão atual!", MsgBoxStyle.Critical, "Abertura")
                    CRLibCnx.ORIG.Cnx.Close()
                    CRLibCnx.ORIG.Cnx = Nothing
                    Exit Sub
                End If
                If Not fExisteDicionario(CRLibCnx.ORIG.Cnx) Then
                    MsgBox6("BD origem não possui o Dicionário!", MsgBoxStyle.Critical, "Abertura")
                    CRLibCnx.ORIG.Cnx.Close()
                    CRLibCnx.ORIG.Cnx = Nothing
                    Exit Sub
                End If
                ' Enabled before listing; lsListaTabs enables it again only when at least one
                ' table is listed.
                cmdProcessa.Enabled = True
                ''carrega a lista
                lsListaTabs()
                ' Competences are loaded and tab 1 opened only when a FICHAFINANC table made it
                ' into List1.
                If FlagExisteFF Then
                    sCarregaCompets()
                    SSTab1.TabEnabled(1) = True ''  - habilita a aba 
                End If

            End If
        End With

    End Sub


    ''' <summary>
    ''' Clears every check in List1; an empty list returns at once.
    ''' </summary>
    Private Sub cmdDesmarca_Click() Handles cmdDesmarca.Click
        Dim liLop, liTotReg As Short

        liTotReg = List1.ListCount
        If liTotReg = 0 Then Exit Sub

        For liLop = 0 To liTotReg - 1
            List1.Selected(liLop) = False
        Next

    End Sub


    ''' <summary>
    ''' Checks every entry in List1 and then repaints it; an empty list returns at once.
    ''' </summary>
    Private Sub cmdMarca_Click() Handles cmdMarca.Click
        Dim liLop, liTotReg As Short

        liTotReg = List1.ListCount
        If liTotReg = 0 Then Exit Sub

        For liLop = 0 To liTotReg - 1
            List1.Selected(liLop) = True
        Next
        List1.Refresh()

    End Sub


    ''' <summary>
    ''' Only requests a stop. Processing sees it at its next gfPare test, and the DoEvents6 calls in
    ''' those loops are what let this click run.
    ''' </summary>
    Private Sub cmdPare_Click() Handles cmdPare.Click
        gfPare = True
    End Sub


    ''' <summary>
    ''' True is the idle state: processing, marking and the source frame are usable and Pare is off.
    ''' False is the running state, with only Pare on.
    ''' </summary>
    Private Sub sSetBotoes(ByVal pModo As Boolean)
        cmdProcessa.Enabled = pModo
        cmdMarca.Enabled = pModo
        cmdDesmarca.Enabled = pModo
        Me.frBDOrigem.Enabled = pModo
        cmdPare.Enabled = Not pModo
    End Sub


    ''' <summary>
    ''' Imports each checked table. It counts the source rows, selects them, deletes the matching
    ''' destination rows once, then runs one INSERT per row built from literal values. The numeric
    ''' labels give Erl() a position for error messages and give the handler a target. Resume 10180
    ''' re-enters the For loop at index 0, and lfDeletou or lfPegaProx then skips the work already
    ''' done.
    ''' </summary>
    Private Sub cmdProcessa_Click() Handles cmdProcessa.Click
        Dim LiCompIni, LiCompFim As Integer
        Dim ldsDBOBans As ADODB.Recordset
        Dim TmpStack As Stack(Of Integer) = New Stack(Of Integer)()
10000:
        On Error GoTo Trata_Erro
10005:
        Dim liLop, liNumTabsBar As Short
        Dim lsSql As String = ""
10010:
        Dim lsTabela As String = ""
10015:
10020:
10025:
10030:
        Dim lsSql2 As String
        Dim liNroFields, liCampo, liPerProgBar As Short
        Dim liIncProgBar As Single
        Dim llContReg As Integer
        Dim liValProgBar As Short
        Dim lTotReg As Integer
        Dim liFich As Short
        Dim lfErroExec As Boolean   ' - vai para true se der uma fatalidade
        Dim lsValores As String = ""
10035:
10040:
10045:
        lblStatus.Caption = "Inicialização..."
10050:
        lfErroExec = False
10055:
        ' An empty list exits here, before any button is disabled or the log is opened.
        If List1.ListCount = 0 Then
10060:
            MsgBox6("Nenhuma tabela para importar!", MsgBoxStyle.Information, "Importação")
10065:
            Exit Sub
10070:
        End If
10075:
        Dim lfRegsParcial As Boolean = False  ' - serve para verificar se selectou uma compentencia no Intervalo 
10080:
        ' lfRegsParcial follows whether tab 1 is enabled and both competence combos have entries,
        ' not which tables are checked.
        ' List1_Click turns the tab on or off with every click. So the range applies only when the
        ' last clicked item was a checked FICHAFINANC table, or right after connecting with
        ' FlagExisteFF set.
        If Me.SSTab1.TabEnabled(1) AndAlso Me.cbCompIni.ListCount > 0 AndAlso Me.cbCompFim.ListCount > 0 Then
10085:
            ' Example: "2024/03" becomes 202403, which compares numerically with the competence
            ' columns in the WHERE clauses below.
            LiCompIni = CInt(Microsoft.VisualBasic.Left(Me.cbCompIni.Text, 4) & Microsoft.VisualBasic.Right(Me.cbCompIni.Text, 2))
10090:
            LiCompFim = CInt(Microsoft.VisualBasic.Left(Me.cbCompFim.Text, 4) & Microsoft.VisualBasic.Right(Me.cbCompFim.Text, 2))
10095:
            ' Equal competences are accepted and select a single month.
            If LiCompFim < LiCompIni Then
10100:
                MsgBox6("Competência final menor que inicial!", MsgBoxStyle.Critical, "Crítica")
10105:
                Exit Sub
10110:
            End If
10115:
            lfRegsParcial = True
10120:
        End If

        Const ksSqlCounter = "SELECT COUNT(*) as TotReg "
        Const ksSql = "SELECT * "
10125:
        sSetBotoes(False)
10130:
        ' Each listed table carries an equal share of the bar, whether checked or not. With 3
        ' tables each share is 33.33, so after the second table the bar shows CShort(66.67) = 67.
        liIncProgBar = 100 / List1.ListCount
10135:
        liNumTabsBar = List1.ListCount - 1
10140:
        liPerProgBar = 0
10145:
        Me.progBar.Value = 0
10150:
        Me.cmdPare.Enabled = True
10155:
        gfPare = False
10160:
        Me.txHoraIni.Text = Format6(TimeOfDay, "hh:mm:ss")
10165:
        Me.txHoraFim.Text = ""

        Dim liFields As Short
        Dim LinfNumReg As Long
        ' Index of the table being processed when an error struck; the restart pass skips every
        ' lower index.
        Dim liTotReqPress As Integer = -1
        ' Zero-based number of the last row attempted in the current table, or -1 before the first
        ' row. A restart with lfDeletou skips rows up to and including this number.
        Dim LinfNumRegPress As Long = -1
        ' Set by the handler so that the restart pass abandons the failing table.
        Dim lfPegaProx As Boolean = False
        ' Set by the handler so that the restart resumes inside the failing table after the bad
        ' row. While it is True, the DELETE and the GRL_INFOR_ALVO copy are skipped, so rows
        ' already inserted stay.
        Dim lfDeletou As Boolean = False 'para simplesmente saber se deu uma, e apenas uma vez, o delete
10170:
        liFich = FreeFile6(0)
10175:
        ' Output mode recreates Export.log on every run, so it holds only this run's messages.
        FileOpen6(CInt(liFich), CRLibCnx.I_sTmpPath & "Export.log", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
10180:
        For liLop = 0 To liNumTabsBar
10185:
            ' After Resume 10180 the loop starts again at 0. Tables before the failing one jump to
            ' PulaLaco3, which leaves the bar alone because they were already counted.
            If lfPegaProx Or lfDeletou Then
                If liLop < liTotReqPress Then GoTo PulaLaco3
            End If

            ' With lfPegaProx, the failing index itself is passed over once: the flag clears and
            ' control falls to PulaLaco, which counts the table as done. For example, after an
            ' error in table 2 with the skip-table option, indices 0 and 1 jump, 2 is skipped, and
            ' 3 runs normally.
            If lfPegaProx Then
                lfPegaProx = False
            Else
                ' Recorded before any work starts, so the handler always knows where to restart.
                liTotReqPress = liLop
                If gfPare Then
10190:
                    FilePrintLine6(liFich, "")
10195:
                    FilePrintLine6(liFich, "--> Processo interrompido pelo usuário!")
10200:
                    Me.lblStatus.Caption = "Interrompido"
10205:
                    lfErroExec = True
10210:
                    GoTo Fim
10215:
                End If
10220:
                ' Unchecked tables still advance the progress bar through PulaLaco.
                If Not (List1.Selected(liLop)) Then
10225:
                    GoTo PulaLaco
10230:
                End If
10235:
                lsTabela = List1.List(liLop)
10240:
                Me.Label3.Caption = lsTabela
10245:
                Me.lblCont.Caption = ""
10250:
                RstFlag = 0
10255:
                llContReg = 0

                ''Pega o total de registro a importar
10260:
                Me.lblStatus.Caption = "Abrindo tabela local..."
10265:
                Me.lblStatus.Refresh()
10270:
                lsSql2 = "" ''sql sem campos
                lsSql2 = " FROM " & lsTabela
10275:
                ' The range filter touches only the two FICHAFINANC tables; any other table is
                ' copied whole even in range mode.
                If lfRegsParcial Then
10280:
                    If lsTabela = "FICHAFINANC_DETALHE" Then
10285:
                        lsSql2 &= " WHERE finDataCompet >= " & CStr(LiCompIni)
10290:
                        lsSql2 &= " And finDataCompet <= " & CStr(LiCompFim)
10295:
                    ElseIf lsTabela = "FICHAFINANC_HEADER" Then
10300:
                        lsSql2 &= " WHERE fihDataCompet >= " & CStr(LiCompIni)
10305:
                        lsSql2 &= " And fihDataCompet <= " & CStr(LiCompFim)
10310:
                    End If
10315:
                End If

                lsSql = ksSqlCounter
                ' The count uses the same FROM and WHERE as the row query, so lblCont measures
                ' progress against the rows actually selected.
                ldsDBOBans = CRLibCnx.ORIG.Cnx.Execute(lsSql & lsSql2, , 0)
                lTotReg = CInt(ldsDBOBans.Fields("TotReg").Value)
                ldsDBOBans.Close()
                ldsDBOBans = Nothing
10320:
                lsSql = ksSql
                ldsDBOBans = CRLibCnx.ORIG.Cnx.Execute(lsSql & lsSql2, , 0)
10325:
                ' An empty source selection skips both the delete and the inserts, so the
                ' destination table keeps its rows.
                If ldsDBOBans.EOF = False Then
                    ''Delete
10330:
10335:
                    ' The DELETE runs on the destination with the same competence range as the
                    ' select. On a restart inside this table it is skipped, so the rows already
                    ' copied survive.
                    If lfDeletou = False Then
                        Me.lblStatus.Caption = "(ODBC) Excluindo tabela destino..."
10340:
                        Me.lblStatus.Refresh()
10345:
                        lsSql = "DELETE FROM " & lsTabela
10350:
                        If lfRegsParcial Then
10355:
                            If lsTabela = "FICHAFINANC_DETALHE" Then
10360:
                                lsSql &= " WHERE finDataCompet >= " & CStr(LiCompIni)
10365:
                                lsSql &= " And finDataCompet <= " & CStr(LiCompFim)
10370:
                            ElseIf lsTabela = "FICHAFINANC_HEADER" Then
10375:
                                lsSql &= " WHERE fihDataCompet >= " & CStr(LiCompIni)
10380:
                                lsSql &= " And fihDataCompet <= " & CStr(LiCompFim)
10385:
                            End If
10390:
                        End If
10395:
                        CRLibCnx.HDIC.Cnx.Execute(lsSql)
                    End If
10400:
                    DoEvents6()
10405:
                    Me.lblStatus.Caption = "(ODBC) Montando dados destino..."
10410:
                    Me.lblStatus.Refresh()

                    ''
                    '' TRATAMENTO ESPECIAL PARA TABELA GRL_INFOR_ALVO, PUBLICADA EM VBA
                    '' 
10415:
                    ' This table is copied by sExportaInfAlvo instead of generated INSERTs. On a
                    ' restart with lfDeletou it takes the generic path below instead.
                    If lfDeletou = False And lsTabela = "GRL_INFOR_ALVO" Then
10420:
                        Me.lblStatus.Caption = "(ODBC) Copiando dados..."
10425:
                        Me.lblStatus.Refresh()
10430:
                        sExportaInfAlvo(ldsDBOBans, llContReg, lTotReg)
10435:
                        ldsDBOBans.Close()
10440:
                        ldsDBOBans = Nothing
10445:
                        GoTo PulaLaco
10450:
                    End If

                    ''Pega o nro de campos do recSet
10455:
                    ' The column list comes from the source recordset, so the destination needs
                    ' columns with the same names. For columns A and B this yields "INSERT INTO T
                    ' (A,B) VALUES (", once the trailing comma is swapped for the parenthesis.
                    liFields = ldsDBOBans.Fields.Count
10460:
                    lsSql = "INSERT INTO " & lsTabela & " ("
10465:
                    For liNroFields = 0 To liFields - 1
10470:
                        lsSql = lsSql & ldsDBOBans.Fields(liNroFields).Name & ","
10475:
                    Next
10480:
                    lsSql = Strings.Left(lsSql, Len6(lsSql) - 1) & ") VALUES ("
10485:
                    Me.lblCont.Caption = ""
10490:
10495:
                    Me.lblStatus.Caption = "(ODBC) Copiando dados..."
10500:
                    Me.lblStatus.Refresh()
10505:
                    LinfNumReg = 0
                    Do While (ldsDBOBans.EOF = False)
                        ' se for um recomeço, pular os registros que já grvou no ultimo processo
10510:
                        ' Example: the fourth row (number 3) fails with the skip-row option,
                        ' leaving LinfNumRegPress at 3. The restart skips numbers 0 to 3 and
                        ' resumes inserting at 4.
                        If lfDeletou Then
                            If LinfNumReg <= LinfNumRegPress Then GoTo PulaLaco1
                            lfDeletou = False
                        End If
                        ' Incremented before the insert, so at an error it holds the number of the
                        ' row that failed.
                        LinfNumRegPress += 1
                        DoEvents6()
10515:
                        If gfPare Then
10520:
                            FilePrintLine6(liFich, "")
10525:
                            FilePrintLine6(liFich, "--> Processo interrompido pelo usuário!")
10530:
                            Me.lblStatus.Caption = "Interrompido"
10535:
                            lfErroExec = True
10540:
                            GoTo Fim
10545:
                        End If
10550:
                        lsValores = ""
10555:
                        For liCampo = 0 To liFields - 1
10560:
                            ' Codigo in SIS_USUARIO is always quoted and upper-cased, and this
                            ' test runs before the NULL test.
                            If lsTabela = "SIS_USUARIO" And ldsDBOBans.Fields(liCampo).Name = "Codigo" Then
10565:
                                lsValores &= "'" & oLib.CR_fCheckTexto(UCase(ldsDBOBans.Fields(liCampo).Value)) & "',"
10570:
                            ElseIf IsDBNull(ldsDBOBans.Fields(liCampo).Value) Then
10575:
                                lsValores &= "NULL,"
10580:
                            Else
10585:
                                ' An empty string in a field of type code 200 is written as NULL
                                ' rather than as ''.
                                If ldsDBOBans.Fields(liCampo).Type = 200 AndAlso ldsDBOBans.Fields(liCampo).Value = "" Then
10590:
                                    lsValores &= "NULL,"
10595:
                                Else
10600:
                                    Select Case ldsDBOBans.Fields(liCampo).Type
                                        Case ADODB.DataTypeEnum.adSmallInt, ADODB.DataTypeEnum.adInteger
10605:
                                            lsValores &= ldsDBOBans.Fields(liCampo).Value & ","

                                        Case ADODB.DataTypeEnum.adSingle, ADODB.DataTypeEnum.adDouble, ADODB.DataTypeEnum.adDecimal, ADODB.DataTypeEnum.adNumeric
10610:
                                            ' Only the upper side is clamped. For example,
                                            ' 1234567890123.5 is written as 999999999999, while
                                            ' large negative values pass unchanged.
                                            If (Fix(ldsDBOBans.Fields(liCampo).Value) > 999999999999.0#) Then ''estava dando problema de Overflow
10615:
                                                lsValores &= "999999999999,"
10620:
                                            Else
10625:
                                                ''Gravando um ponto decimal
                                                If CRLibCnx.HDIC.BDTipo = 4 Then
                                                    lsValores = lsValores & ldsDBOBans.Fields(liCampo).Value & ","
                                                Else
                                                    ' A destination of type code 4 takes the value's
                                                    ' default string conversion; every other type goes
                                                    ' through CR_DesformatVlr.
                                                    lsValores = lsValores & oLib.CR_DesformatVlr(ldsDBOBans.Fields(liCampo).Value) & ","
                                                End If
                                            End If

                                        Case ADODB.DataTypeEnum.adDate, ADODB.DataTypeEnum.adDBDate, ADODB.DataTypeEnum.adDBTimeStamp
10635:
                                            ' Dates are formatted for the destination type by
                                            ' CR_fFormatDataEdit. A year before 1755, such as
                                            ' 1700-05-10, is logged and written as 01/01/1900.
                                            If IsDBNull(ldsDBOBans.Fields(liCampo).Value) Then
10640:
                                                lsValores &= "NULL,"
10645:
                                            ElseIf Year(CDate(ldsDBOBans.Fields(liCampo).Value)) < 1755 Then
10650:
                                                FilePrintLine6(liFich, "")
10655:
                                                FilePrintLine6(liFich, "--> " & ldsDBOBans.Fields(liCampo).Name & ": Data anterior a 1755: assumido 01/01/1900!")
10660:
                                                lsValores = lsValores & oLib.CR_fFormatDataEdit("01/01/1900", CRLibCnx.HDIC.BDTipo, "") & ","
10665:
                                            Else
10670:
                                                lsValores = lsValores & oLib.CR_fFormatDataEdit(ldsDBOBans.Fields(liCampo).Value, CRLibCnx.HDIC.BDTipo, "") & ","
10675:
                                            End If

                                        ' Long text and long binary contents are never copied; the
                                        ' column always receives NULL.
                                        Case ADODB.DataTypeEnum.adLongVarChar, ADODB.DataTypeEnum.adLongVarBinary
10680:
                                            lsValores &= "NULL,"

                                        ' Text and all remaining types are quoted after
                                        ' CR_fCheckTexto and trimmed of surrounding spaces.
                                        Case ADODB.DataTypeEnum.adVarChar
10685:
                                            lsValores = lsValores & "'" & oLib.CR_fCheckTexto(ldsDBOBans.Fields(liCampo).Value).Trim & "',"

                                        Case ADODB.DataTypeEnum.adChar
10690:
                                            lsValores = lsValores & "'" & oLib.CR_fCheckTexto(ldsDBOBans.Fields(liCampo).Value).Trim & "',"

                                        Case Else
10695:
                                            lsValores = lsValores & "'" & oLib.CR_fCheckTexto(ldsDBOBans.Fields(liCampo).Value).Trim & "',"
10700:
                                    End Select
10705:
                                End If
10710:
                            End If
10715:
                        Next
10720:
                        ' Drops the final comma and closes VALUES, so "1,'x'," becomes "1,'x')".
                        lsValores = Strings.Left(lsValores, Len6(lsValores) - 1) & ")"
10725:
                        ''Executa
                        CRLibCnx.HDIC.Cnx.Execute(lsSql & lsValores)
10730:
                        DoEvents6()
10735:
                        ' llContReg counts only inserted rows, while LinfNumReg also counts
                        ' skipped ones, so after a restart lblCont can show fewer rows than were
                        ' read.
                        llContReg = llContReg + 1
10740:
                        Me.lblCont.Caption = CStr(llContReg) & "/" & CStr(lTotReg)
10745:
10750:
PulaLaco1:
                        ldsDBOBans.MoveNext()
10755:
                        LinfNumReg = LinfNumReg + 1
                    Loop
10760:
                    ' Reset only when a table finishes, so an error keeps the failing row's number
                    ' for the restart.
                    LinfNumRegPress = -1
                    lfDeletou = False
                End If
10765:
                ldsDBOBans.Close()
10770:
                ldsDBOBans = Nothing
10775:
            End If

' Reached after every table that the restart pass did not skip, unchecked ones included. The cap
' keeps rounding from pushing the bar past 100.
PulaLaco:
10780:
            liPerProgBar = liPerProgBar + 1
10785:
            liValProgBar = CShort(liIncProgBar * liPerProgBar)
10790:
            If liValProgBar > 100 Then liValProgBar = 100
10795:
            progBar.Value = liValProgBar
10800:
10805:
PulaLaco3:
            DoEvents6()
10810:
        Next
10815:
        ' Normal completion falls through into Fim and shares its cleanup.
        FilePrintLine6(liFich, "")
10820:
        FilePrintLine6(liFich, "--> Concluído com sucesso!")
10825:
        lblStatus.Caption = "Concluído com sucesso!"
10830:
        progBar.Value = 0
10835:
        lblCont.Caption = ""
10840:
Fim:
10845:
        ' Fim runs after success, a stop or a fatal error alike. It audits, closes the recordset
        ' and the log, restores the buttons and stamps the end time.
        oAudit.CR_Registra("Importador de Dados (de outro banco de dados) - Processa")
10850:
        If ldsDBOBans IsNot Nothing Then ldsDBOBans.Close()
10855:
        ldsDBOBans = Nothing
10860:
        FileClose6(CInt(liFich))
10865:
        sSetBotoes(True)
10870:
        Me.txHoraFim.Text = Format6(TimeOfDay, "hh:mm:ss")
10875:
        Me.MousePointer = 0
10880:
        ' The log window opens only after a stop or an unrecovered error.
        If lfErroExec = True Then
10885:
            EXP_LogProcesso.Show(1)
10890:
        End If
10895:
        Exit Sub
10900:
Trata_Erro:
10905:
        ' Error 32755 ends processing through Fim with no prompt and no log entry, leaving
        ' lfErroExec unchanged.
        If Err.Number = 32755 Then
            Resume Fim
        End If
10910:
        ' Error 3197 restarts at once, without asking, using whichever optTratErro option is
        ' chosen.
        If Err.Number = 3197 Then   ''Can't rollback... Entao foi um dirty read
            If Me.optTratErro(0).Value Then     ''Despreza registro e continua
                lfDeletou = True
                Resume 10180
            Else
                lfPegaProx = True
                Resume 10180
            End If
        End If
10915:
        ' The ORA-01400 text gets its own message and logs the failing statement. Any other error
        ' shows the label reached through Erl() and logs the error, the statement and the values.
        If InStr(Err.Description, "ORA-01400") > 0 Then
10920:
            MsgBox6("Erro: há um dado NULO em campo CHAVE!", MsgBoxStyle.Critical, "Processamento")
10925:
            FilePrintLine6(liFich, "")
10930:
            FilePrintLine6(liFich, "---> Há um dado NULO em campo CHAVE:")
10935:
            FilePrintLine6(liFich, "")
10940:
            FilePrintLine6(liFich, lsSql & lsValores)
10945:
        Else
10950:
            MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton1, "Tabela: " & lsTabela & " Lin.: " & CStr(Erl()))
10955:
            FilePrintLine6(liFich, "")
10960:
            FilePrintLine6(liFich, "---> (Erro: " & Err.Number & ")-" & ErrorToString() & " Sql: " & lsSql & " Valores: " & lsValores)
10965:
        End If
10970:
        ' Yes restarts through Resume 10180 with lfDeletou (skip the failed row) or lfPegaProx
        ' (skip the rest of the table). No is the default button and ends as a fatal error.
        If MsgBox6("Continua?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Processamento") = MsgBoxResult.Yes Then
10975:
            If Me.optTratErro(0).Value Then     ''Despreza registro e continua
10980:
                lfDeletou = True
                Resume 10180
10985:
            Else
10990:
                lfPegaProx = True
                Resume 10180
10995:
            End If
11000:
        End If
11005:
        lfErroExec = True
11010:
        FilePrintLine6(liFich, "")
11015:
        FilePrintLine6(liFich, "--> Interrompido por erro!")
11020:
        Me.lblStatus.Caption = "Interrompido por erro!"
11025:
        Resume Fim
11030:
        Resume

    End Sub


    ''' <summary>
    ''' Appends every remaining row of dsDBI to the destination GRL_INFOR_ALVO, through a keyset,
    ''' optimistic recordset opened on the rows whose griTipoBanco equals the destination type code.
    ''' Nine named columns are copied, and griORDER and griComentario are joined to "" so a NULL
    ''' becomes an empty string. p1 is the caller's row counter and advances per row; ContTot is
    ''' only displayed. The Finally closes rst_OLE even when an update fails, after which the error
    ''' reaches the caller's handler.
    ''' </summary>
    Private Sub sExportaInfAlvo(ByVal dsDBI As ADODB.Recordset, ByRef p1 As Integer, ByRef ContTot As Integer)
        Dim lsSql As String = ""
        Dim rst_OLE As ADODB.Recordset

        lsSql = "SELECT * FROM GRL_INFOR_ALVO"
        lsSql = lsSql & " WHERE griTipoBanco=" & CStr(CRLibCnx.HDIC.BDTipo)
        rst_OLE = New ADODB.Recordset
        rst_OLE.Open(lsSql, CRLibCnx.HDIC.Cnx, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic, ADODB.CommandTypeEnum.adCmdText)

        Try
        Do While Not dsDBI.EOF()
            rst_OLE.AddNew()
            rst_OLE.Fields("griCodInfAlvo").Value = dsDBI.Fields("griCodInfAlvo").Value
            rst_OLE.Fields("griTipoBanco").Value = dsDBI.Fields("griTipoBanco").Value
            rst_OLE.Fields("griDenominacao").Value = dsDBI.Fields("griDenominacao").Value
            rst_OLE.Fields("griPropSentenca").Value = dsDBI.Fields("griPropSentenca").Value
            rst_OLE.Fields("griFROM").Value = dsDBI.Fields("griFROM").Value
            rst_OLE.Fields("griWHERE").Value = dsDBI.Fields("griWHERE").Value
            rst_OLE.Fields("griORDER").Value = "" & dsDBI.Fields("griORDER").Value
            rst_OLE.Fields("griComentario").Value = "" & dsDBI.Fields("griComentario").Value
            rst_OLE.Fields("griRelTabelas").Value = dsDBI.Fields("griRelTabelas").Value

            rst_OLE.Update()

            dsDBI.MoveNext()
            p1 = p1 + 1
            Me.lblCont.Caption = CStr(p1) & "/" & CStr(ContTot)
            DoEvents6()
        Loop
        Finally
            rst_OLE.Close()
            rst_OLE = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' Only the "SAI" key acts: it unloads the form, which runs Form_Unload.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
        On Error GoTo Trata_Erro

        Select Case Button.Key
            Case "SAI"
                Unload6(Me)
                Exit Sub
        End Select

Trata_Fim:
        Me.MousePointer = 0
        Exit Sub

Trata_Erro:
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", 0)
        Resume Trata_Fim
    End Sub


    ''' <summary>
    ''' Tab 1 and the mark buttons stay off until a connection lists tables. List2 is moved over
    ''' List1 so that lsListaTabs can swap the two while loading.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Me.Top = 45
        Me.Left = 45
        CRTBAR1.CR_MostraTitulo(gfMostraTitulo)
        CRTBAR1.CR_SetBarra("0")

        Me.cmdMarca.Enabled = False
        Me.cmdDesmarca.Enabled = False

        ''Desabilita a aba das Ficha Financeira
        Me.SSTab1.TabEnabled(1) = False

        liLOpen = 0
        Me.optBDConvCnx(0).Value = True
        List2.Left = List1.Left

        Me.Show(0)
        DoEvents6()
        oAudit.CR_Registra("Importador de Dados (de outro banco de dados)")
    End Sub


    ''' <summary>
    ''' Closes the source connection only if it exists and is not already closed. It then saves each
    ''' listed table's check as "1" or "0" under [Tabelas] in DbExp70.ini, where lsListaTabs reads
    ''' it at the next listing. On Error Resume Next passes over any failing step.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        On Error Resume Next

        Dim liLop As Short
        Dim lsTabe As String = ""
        Dim lsEntrada As String

        If CRLibCnx.ORIG.Cnx IsNot Nothing AndAlso CRLibCnx.ORIG.Cnx.State <> ADODB.ObjectStateEnum.adStateClosed Then CRLibCnx.ORIG.Cnx.Close()
        CRLibCnx.ORIG.Cnx = Nothing

        ''Grava a lista
        If List1.ListCount = 0 Then Exit Sub

        Me.MousePointer = 11
        For liLop = 0 To List1.ListCount - 1
            If List1.Selected(liLop) Then
                lsEntrada = "1"
            Else
                lsEntrada = "0"
            End If
            lsTabe = List1.List(liLop)
            WritePrivateProfileString("Tabelas", lsTabe, lsEntrada, "DbExp70.ini")
        Next

        Me.MousePointer = 0
    End Sub


    ''' <summary>
    ''' Opens the first registered source database through the connection manager, then copies its
    ''' string, type, DSN and connection into ORIG and sets BDAberto. If the manager returns no
    ''' registration, ORIG.Cnx stays a new, unopened Connection and BDAberto is not set here. BDNome
    ''' and BDPath are then split out of the DBQ part of the connection string.
    ''' </summary>
    Private Sub sConecta()
        On Error GoTo Trata_Erro

        Dim loConex As CRCnxMgr80.CRGerenciadorConexao
        Dim loRegConex As CRCfgMgr80.CRRegConexao

        loConex = New CRCnxMgr80.CRGerenciadorConexao

        Me.MousePointer = 11
        DoEvents6()

        CRLibCnx.ORIG.Cnx = New ADODB.Connection

        With loConex
            .CR_Versao = CRLibCnx.I_sVersao

            .CR_AbreConexao(0, False, Nothing, False)  ''prim.bco, sem segurança de login

            loRegConex = .CR_BDRegConexao
            If loRegConex IsNot Nothing Then
                CRLibCnx.ORIG.BDCnxStr = .CR_BDCnxString
                CRLibCnx.ORIG.BDTipo = loRegConex.TipoBD
                CRLibCnx.ORIG.DSN = loRegConex.FonteDados
                CRLibCnx.ORIG.Cnx = .CR_BDConexao
                CRLibCnx.ORIG.BDAberto = True
            End If
        End With

        ''Formata o nome do BD em memoria
        With CRLibCnx.ORIG
            .BDNome = fGetDBQ(.Cnx.ConnectionString)
            sExtraiPathNome(.BDNome, .BDNome, .BDPath)
        End With

Trata_Fim:
        Me.MousePointer = 0
        Exit Sub

Trata_Erro:
        MsgBox6("(" & Err.Number & ")-" & Err.Description, MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton1, "Abertura Conexão")
        Resume Trata_Fim
        Resume
    End Sub


    ''' <summary>
    ''' Rebuilds List1 from the source dictionary through oTabelas and restores each check from
    ''' [Tabelas] in DbExp70.ini. FlagExisteFF ends True only if a FICHAFINANC table was added.
    ''' List2 stands in for List1 while loading, and Trata_Fim shows List1 again on every exit.
    ''' </summary>
    Private Sub lsListaTabs()

        On Error GoTo Trata_Erro
        Dim lsTabela, lsValor As String
        Dim liRetorno, liValor As Short

        Dim loTabs As oTabelas

        lsTabela = ""
        lsValor = ""

        loTabs = New oTabelas()

        Me.MousePointer = 11

        loTabs.BD = CRLibCnx.ORIG.Cnx
        List1.Clear()

        FlagExisteFF = False

        Me.List2.Visible = True
        Me.List1.Visible = False

        With loTabs
            ''Pega o Total
            .TotalSet = True
            ' Retorno 1 ends the load with the empty-dictionary message; the loop below runs while
            ' Retorno is 0 and a table name is current.
            .MontaSet(0, If(chkObsoletos.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked, True, False))  ''pegar a lista de tabelas obsoletas

            If .Retorno = 1 Then
                MsgBox6("Dicionário está vazio!", MsgBoxStyle.Critical, "Carga das Tabelas")
                GoTo Trata_Fim
            End If

            Do While (.Retorno = 0)
                ' A name found in either exclusion group below is left out of List1 and never
                ' written to the INI.
                lsTabela = .TabNome

                ''retirada as tabelas de cada rotina
                If Not (
                        lsTabela = "TEMP_FF" _
                        Or lsTabela = "TEMP_FFHDR" _
                        Or lsTabela = "CAGED_TRAB" _
                        Or lsTabela = "CAGED_OCORR" _
                        Or lsTabela = "CAGED_APOIO" _
                        Or lsTabela = "CCHQCORPO" _
                        Or lsTabela = "CCHQDEF" _
                        Or lsTabela = "LINHA_PRECO_ATUAL" _
                        Or lsTabela = "MAPA_ROT_TEMP" _
                        Or lsTabela = "QUADRO_LOT_TEMP" _
                        Or lsTabela = "DISTR_SAL_ORD" _
                        Or lsTabela = "TRN_TEMP" _
                        Or lsTabela = "TRN_RESULT_PSQATR") _
                        AndAlso Not (
                        lsTabela = "TIPOFOLHA_RELAT" _
                        Or lsTabela = "REMAG_TRAB" _
                        Or lsTabela = "REMAG_OCORR" _
                        Or lsTabela = "RES_RESULT_PESQ" _
                        Or lsTabela = "HABILIDADE" _
                        Or lsTabela = "LIMITACAO_FISICA" _
                        Or lsTabela = "PESSOA_FOTO" _
                        Or lsTabela = "TRILHA_EXECUCAO" _
                        Or lsTabela = "REL_SAL_CONTRIB" _
                        Or lsTabela = "SEG_DESEMPR" _
                        Or lsTabela = "GRL_RELATORIO") Then

                    If lsTabela = "FICHAFINANC_DETALHE" Or lsTabela = "FICHAFINANC_HEADER" Then FlagExisteFF = True

                    List1.AddItem(lsTabela)

                    ''Pega o resultado
                    lsValor = String6(62, " ")
                    ' The API copies the entry into the 62-space buffer and returns the number of
                    ' characters copied, so Left(lsValor, liRetorno) is the stored text. A missing
                    ' key gives "" through the default.
                    liRetorno = GetPrivateProfileString("Tabelas", lsTabela, "", lsValor, CShort(Len6(lsValor)), "DbExp70.ini")

                    ' A missing entry is checked and "1" is written. Otherwise the first character
                    ' is read as a number: 0 unchecks, any other digit checks, and that digit is
                    ' written back. A non-numeric first character raises an error that ends the
                    ' load through Trata_Erro.
                    If Strings.Left(lsValor, liRetorno) = "" Then
                        List1.Selected(List1.NewIndex) = True    ''Nao achou o valor, entao gravo 1
                        liValor = 1
                    Else
                        liValor = CShort(Strings.Left(lsValor, 1))
                        If liValor = 0 Then
                            List1.Selected(List1.NewIndex) = False
                        Else
                            List1.Selected(List1.NewIndex) = True
                        End If
                    End If

                    'Grava o valor 
                    lsValor = CStr(liValor)
                    liRetorno = WritePrivateProfileString("Tabelas", lsTabela, lsValor, "DbExp70.ini")

                End If

                .LeProximo()
                DoEvents6()
            Loop
        End With

        Me.List1.Visible = True
        Me.List2.Visible = False

        If List1.ListCount > 0 Then
            Me.cmdMarca.Enabled = True
            Me.cmdDesmarca.Enabled = True
            Me.cmdProcessa.Enabled = True
            ' Index 0 is selected only when the list has entries.
            List1.ListIndex = 0
        End If

Trata_Fim:
        Me.MousePointer = 0
        Me.List1.Visible = True
        Me.List2.Visible = False
        Exit Sub

Trata_Erro:

        MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton1, "Carga das Tabelas")

        Resume Trata_Fim
    End Sub

    ''' <summary>
    ''' Reads restart data from [Restart] in DbExp70.ini into RstFlag, RstTabela, RstCdPess and
    ''' RstNroReg. A Status of 0, or a stored Tabela that differs from the current RstTabela, leaves
    ''' RstFlag at 0 and the other values untouched. Under On Error Resume Next, a value that fails
    ''' to convert leaves its target unchanged.
    ''' </summary>
    Private Sub sGetRestart()
        On Error Resume Next
        Dim liRetorno As Short
        Dim Texto As String

        Texto = String6(10, 32)

        liRetorno = GetPrivateProfileString("Restart", "Status", "0", Texto, Len6(Texto), "DbExp70.ini")
        RstFlag = CShort(Strings.Left(Texto, liRetorno))

        If RstFlag = 0 Then Exit Sub

        Texto = String6(40, 32)
        liRetorno = GetPrivateProfileString("Restart", "Tabela", "", Texto, Len6(Texto), "DbExp70.ini")
        If Strings.Left(Texto, liRetorno) <> RstTabela Then
            RstFlag = 0
        Else
            RstTabela = Strings.Left(Texto, liRetorno)

            ' This is a bitwise And with True (-1), so the result is nonzero exactly when RstFlag
            ' is nonzero and the name is not empty.
            If RstFlag And (RstTabela <> "") Then
                Texto = String6(15, 32)
                liRetorno = GetPrivateProfileString(RstTabela, "CodPessoa", "0", Texto, Len6(Texto), "DbExp70.ini")
                RstCdPess = CInt(Strings.Left(Texto, liRetorno))

                Texto = String6(25, 32)
                liRetorno = GetPrivateProfileString(RstTabela, "Contador", "0", Texto, Len6(Texto), "DbExp70.ini")
                ' Contador passes through Val, so trailing non-numeric characters are ignored,
                ' while CodPessoa is converted directly by CInt.
                RstNroReg = CInt(Microsoft.VisualBasic.Val(Strings.Left(Texto, liRetorno)))
            End If
        End If
    End Sub


    ''' <summary>
    ''' Enables tab 1 only when the item at ListIndex is a checked FICHAFINANC table; any other
    ''' click disables it. On Error Resume Next covers a ListIndex of -1.
    ''' </summary>
    Private Sub List1_Click() Handles List1.Click
        On Error Resume Next
        If (List1.List(List1.ListIndex) = "FICHAFINANC_DETALHE" Or List1.List(List1.ListIndex) = "FICHAFINANC_HEADER") And List1.Selected(List1.ListIndex) = True Then
            Me.SSTab1.TabEnabled(1) = True ''  - habilita a aba 
        Else
            Me.SSTab1.TabEnabled(1) = False ''  - desabilita a aba 
        End If
    End Sub


    ''' <summary>
    ''' InitializeComponents builds both option control arrays here, so they exist before Form_Load
    ''' reads optBDConvCnx(0).
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        ''Creates the controls and the control arrays
        Call InitializeComponents()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optBDConvCnx = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optBDConvCnx_001, optBDConvCnx_000})
        optTratErro = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optTratErro_001, optTratErro_000})
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
