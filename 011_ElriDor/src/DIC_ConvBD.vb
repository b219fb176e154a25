' Converts a connected database using a structure file. The user connects to the destination,
' picks HumDBIni77.mdb as the source, and then starts the conversion. cmdConectaBDConv_Click fills
' CRLibCnx.DEST and creates a service-pack object, and cmdBuscaBDEstrutura_Click opens
' CRLibCnx.ORIG. cmdConverte_Click then runs the service pack, drops and recreates the DCN_
' dictionary tables in DEST, copies their rows and a set of other tables from ORIG, and for Access
' renames the converted file. Every copy reads ORIG with Execute and writes DEST with one INSERT
' per row, turning each value into SQL text through fChecaCampo. The shared oProgresso window and
' the lfTblSpc flag carry state between the handlers.
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class DIC_ConvBD

    ''' <summary>
    ''' Progress window shared by the create and copy steps. cmdConverte_Click sets its window
    ''' options before the first step and calls CR_Termina on every path that reaches
    ''' Exit_cmdConverte_Click.
    ''' </summary>
    Private oProgresso As New CRProg80.CRProgresso
    ''' <summary>
    ''' Set True only by cmdConectaBDConv_Click after connecting to an Oracle destination, and reset
    ''' to False in Form_Load. When True, cmdConverte_Click refuses to run with a blank tablespace
    ''' name.
    ''' </summary>
    Private lfTblSpc As Boolean

    '------------------------------------------------------------------------------------------------------------
    'Permite gravar conteudo nulo em campos strings
    '------------------------------------------------------------------------------------------------------------
    Function fSetPermiteStrNula() As Boolean
        ' Opens the destination Access file through DAO and walks every table the attribute test
        ' lets through. Every field of such a table gets Required = False, and fields of Type 10
        ' or 12 also get AllowZeroLength = True. Fields must accept these values before
        ' fDBCopiaDicion runs, because fChecaCampo sends NULL for null and empty values. Returns
        ' True only after the loop finishes. If the open fails, a message is shown and the
        ' function returns its default False.
        On Error Resume Next

        Dim oDB As DAODatabase
        Dim oDBTabs As DAOTableDefs
        Dim i As Short
        Dim j As Short

        ' The path is BDPath joined directly to BDNome, as split by sConecta. The file is opened
        ' non-exclusive and writable, while the ADO connection to it is still open.
        oDB = DBEngine6.OpenDatabase(CRLibCnx.DEST.BDPath & CRLibCnx.DEST.BDNome, False, False, Nothing)

        ' Errors are still being resumed at this point, so the result of the open is checked by
        ' hand. The function exits before any cleanup, because oDB never opened.
        If Err.Number Then
            MsgBox6(CStr(Err.Number) & "-" & Err.Description, MsgBoxStyle.Critical, "Criação do Dicionário")
            Exit Function
        End If

        ' From here on, any DAO failure jumps to Erro, which sets False and still reaches the
        ' close at Erro_Fim.
        On Error GoTo Erro

        ' The table count is read on each pass of the loop from this collection.
        oDBTabs = oDB.TableDefs


        For i = 0 To oDBTabs.Count - 1

            ' A nonzero result of the And counts as True and selects the empty branch. Tables
            ' sharing any bit with &H80000002 are therefore left untouched.
            If (oDBTabs.Item(i).Attributes And &H80000002) Then
            Else

                For j = 0 To oDBTabs.Item(i).Fields.Count - 1
                    ' Only fields of Type 10 or 12 get AllowZeroLength. The next line clears
                    ' Required on every field of the table, whatever its type.
                    If oDBTabs.Item(i).Fields.Item(j).Type = 10 Or oDBTabs.Item(i).Fields.Item(j).Type = 12 Then oDBTabs.Item(i).Fields.Item(j).AllowZeroLength = True
                    oDBTabs.Item(i).Fields.Item(j).Required = False
                Next

                ' Yields once per table so window messages are processed during long schemas.
                DoEvents6()
            End If


        Next

        ' Success falls through into Erro_Fim, so the database is closed on both paths.
        fSetPermiteStrNula = True

Erro_Fim:

        ' Errors are resumed here so a failing Close cannot re-enter Erro and loop.
        On Error Resume Next
        oDB.Close()
        oDB = Nothing
        oDBTabs = Nothing

        Exit Function

Erro:

        ' Any DAO error reports False without a message and resumes at the shared cleanup.
        fSetPermiteStrNula = False
        Resume Erro_Fim

    End Function

    ''' <summary>
    ''' Copies every row of the seven DCN_ tables from ORIG into DEST. Each row becomes one INSERT
    ''' ... VALUES with no column list, so the values must follow the column order in which
    ''' fDBCriaDicion created each table. Destination rows are not deleted first, because the tables
    ''' are freshly recreated just before this in cmdConverte_Click. On any error a message is
    ''' shown, an open recordset is closed and False is returned. Rows already inserted stay in
    ''' DEST.
    ''' </summary>
    Public Function fDBCopiaDicion() As Boolean
        On Error GoTo Erro

        Dim lsSQL As String
        Dim lrReg As ADODB.Recordset
        Dim lnNumLin As Integer

        lnNumLin = 0
        ' The hourglass is reset to default on success and to 0 in the error path.
        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        oProgresso.CR_iTituloProcesso = "Copiando Dicionário"
        ' Each section first sets a base (0, 15, 30, 45, 60, 75, 90) and then reports its running
        ' row count against that base. For example, the third DCN_CAMPO row calls
        ' CR_SetProgresso(3, 15).
        Call oProgresso.CR_SetProgresso("Copiando...DCN_TABELA", 0)
        DoEvents6()
        lsSQL = "SELECT * FROM DCN_TABELA"
        ' Reads through ORIG's connection. The one recordset variable serves all seven sections
        ' and is closed before each new Execute.
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 0)

            lsSQL = "INSERT INTO DCN_TABELA "
            lsSQL = lsSQL & "VALUES ("
            ' The second argument repeats the digit of the dT_ member this column was created with
            ' in fDBCriaDicion. For example, tabNome was created as dT_10 and is passed 10, and
            ' tabOcorrencias was created as dT_4 and is passed 4. fChecaCampo compares this
            ' argument with the TD_DBTPDADO members to choose between quoted and bare output.
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("TabNome").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tabDescricao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tabObserv").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("TabClasse").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tabOcorrencias").Value, 4)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tabTamRegistro").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tabNomeExterno").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tabTipo").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tabNomeSegmento").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tabFatorIndividual").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tabDono").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tabPodeImportar").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("TabFamiliaDados").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("TabOrdemImport").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tabGeraChave").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tabMantemConteudo").Value, 3) & ")"
            ' Runs on DEST at once, one row at a time. A failing row stops the whole copy at that
            ' point, and the rows before it remain.
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            ' Moves to the next row before yielding. Without MoveNext the loop would never reach
            ' EOF.
            lrReg.MoveNext()
            DoEvents6()
        Loop

        oProgresso.CR_iTituloProcesso = "Copiando...DCN_CAMPO"
        ' The row counter is reset next, so each section counts from 1 again on top of its own
        ' base.
        Call oProgresso.CR_SetProgresso("", 15)
        DoEvents6()
        '-----------------------------------------------------------------------
        lnNumLin = 0
        ' Releases the previous table's recordset before the variable is reassigned to the next
        ' SELECT.
        lrReg.Close()
        lsSQL = "SELECT * FROM DCN_CAMPO"
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 15)
            lsSQL = "INSERT INTO DCN_CAMPO "
            lsSQL = lsSQL & "VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("cmpTabNome").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpNroCampo").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpNome").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpDescricao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpTipo").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpTamanho").Value, 3)
            ' cmpTamLayOut was created as dT_6 and is passed 6, so fChecaCampo's dT_6/dT_7 branch
            ' runs CR_fDesformatVlr on it when it is not empty.
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpTamLayOut").Value, 6)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpChaveEstrang").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpTabChvEstrang").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpObserv").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpChavePrimaria").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpObrigatorio").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpAlias").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cmpLista").Value, 3) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop

        oProgresso.CR_iTituloProcesso = "Copiando...DCN_INDICE"
        Call oProgresso.CR_SetProgresso("", 30)
        '-----------------------------------------------------------------------
        lnNumLin = 0
        lrReg.Close()
        lsSQL = "SELECT * FROM DCN_INDICE"
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 30)
            lsSQL = "INSERT INTO DCN_INDICE "
            lsSQL = lsSQL & "VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("idxTabNome").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("IdxNome").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("idxUnico").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("idxPrimario").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("idxObserv").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("idxNomeSegmento").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop

        oProgresso.CR_iTituloProcesso = "Copiando...DCN_CMPINDICE"
        Call oProgresso.CR_SetProgresso("", 45)
        '-----------------------------------------------------------------------
        lnNumLin = 0
        lrReg.Close()
        lsSQL = "SELECT * FROM DCN_CMPINDICE"
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 45)
            lsSQL = "INSERT INTO DCN_CMPINDICE "
            lsSQL = lsSQL & "VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("cixTabNome").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cixIdxNome").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cixPosicao").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("CixNomeCampo").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cixOrdClassif").Value, 3) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop

        oProgresso.CR_iTituloProcesso = "Copiando...DCN_TIPODADO"
        Call oProgresso.CR_SetProgresso("", 60)
        '-----------------------------------------------------------------------
        lnNumLin = 0
        lrReg.Close()
        lsSQL = "SELECT * FROM DCN_TIPODADO"
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 60)
            lsSQL = "INSERT INTO DCN_TIPODADO "
            lsSQL = lsSQL & "VALUES ("
            ' Two numeric key columns followed by one text column, the same order as
            ' DCN_TIPODADO's CREATE statement.
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("tpdTipoBanco").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tpdTipoDadoVB").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("tpdTipoDadoODBC").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)


            lrReg.MoveNext()
            DoEvents6()

        Loop

        oProgresso.CR_iTituloProcesso = "Copiando...DCN_RELATORIO"
        Call oProgresso.CR_SetProgresso("", 75)
        '-----------------------------------------------------------------------
        lnNumLin = 0
        lrReg.Close()
        lsSQL = "SELECT * FROM DCN_RELATORIO"
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 75)
            lsSQL = "INSERT INTO DCN_RELATORIO "
            lsSQL = lsSQL & "VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("relCodigo").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("relTipo").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("relDescricao").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)


            lrReg.MoveNext()
            DoEvents6()
        Loop

        oProgresso.CR_iTituloProcesso = "Copiando...DCN_IMPORTACAO"
        Call oProgresso.CR_SetProgresso("", 90)
        '-----------------------------------------------------------------------
        lnNumLin = 0
        lrReg.Close()
        lsSQL = "SELECT * FROM DCN_IMPORTACAO"
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 90)

            lsSQL = "INSERT INTO DCN_IMPORTACAO "
            lsSQL = lsSQL & "VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("impFamiliadados").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("impTabela").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("impOrdem").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("impGeraChave").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("impNomeExterno").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()

        Loop

        ' Final close and the 100 mark. After this only the pointer reset and the True result
        ' remain.
        lrReg.Close()
        Call oProgresso.CR_SetProgresso("", 100)
        DoEvents6()

        fDBCopiaDicion = True

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Function
Erro:
        ' Shows the error number and text and returns False. It then resumes at Resume_Erro, which
        ' is reached only from here.
        MsgBox6("(" & CStr(Err.Number) & ")-" & Err.Description, MsgBoxStyle.Critical, "Cópia do Dicionário")
        fDBCopiaDicion = False
        Resume Resume_Erro

Resume_Erro:
        Me.MousePointer = 0
        ' The Nothing test covers an error raised before the first Execute returned a recordset.
        If Not lrReg Is Nothing AndAlso lrReg.State = ADODB.ObjectStateEnum.adStateOpen Then lrReg.Close()


    End Function

    ''' <summary>
    ''' Refreshes a fixed list of non-dictionary tables in DEST from ORIG. For each table in turn,
    ''' the destination rows are deleted and every source row is inserted again. The progress base
    ''' rises by 8, from 8 to 96, then goes to 97 and finally 100. GRL_INFOR_ALVO_N and
    ''' GRL_INFALVO_CLAUSULA are only partly replaced: just the rows with griPropSentenca=1 and the
    ''' clauses tied to them. Returns True when all tables are copied. Any error shows a message and
    ''' returns False, and tables already replaced stay replaced.
    ''' </summary>
    Private Function fDBCopiaTabPrivativas() As Boolean

        On Error GoTo Erro

        Dim lsSQL As String
        Dim lrReg As ADODB.Recordset
        Dim lnNumLin As Integer
        Dim lsTabela As String
        lsSQL = ""
        lnNumLin = 0
        ' lsTabela holds the current table name for both the SQL text and the progress title, and
        ' is reassigned at the start of each section.
        lsTabela = "CARACTERISTICA_HEADER"

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        Call oProgresso.CR_SetProgresso("", 8)

        ' The delete runs before the SELECT. A source table that cannot be read therefore leaves
        ' this destination table empty when the error handler takes over.
        lsSQL = "DELETE FROM " & lsTabela
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        lsSQL = "SELECT * FROM " & lsTabela
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 8)

            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("cahCodAssunto").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cahDenominacao").Value, 10)
            ' cahIdManutencao is the only column in this table passed 3 rather than 10.
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cahIdManutencao").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cahreserva").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        lsTabela = "SITUACAO"
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        Call oProgresso.CR_SetProgresso("", 16)
        lnNumLin = 0

        lsSQL = "DELETE FROM " & lsTabela
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        lsSQL = "SELECT * FROM " & lsTabela
        ' The previous table's recordset is closed only just before Execute replaces it with this
        ' table's rows.
        lrReg.Close()
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 16)
            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            ' SITUACAO, VINCULO, MOVREMAG, FGCAURES, CATEGTRA, TABOCOR and TABCDREC are all copied
            ' the same way. Each reads cadCodDetAssunto, cadDenominacao and cadreserva, in that
            ' order, into a three-value INSERT.
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("cadCodDetAssunto").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadDenominacao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadreserva").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        lsTabela = "VINCULO"
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        Call oProgresso.CR_SetProgresso("", 24)
        lnNumLin = 0

        lsSQL = "DELETE FROM " & lsTabela
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        lsSQL = "SELECT * FROM " & lsTabela
        lrReg.Close()
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 24)
            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("cadCodDetAssunto").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadDenominacao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadreserva").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        lsTabela = "MOVREMAG"
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        Call oProgresso.CR_SetProgresso("", 32)
        lnNumLin = 0

        lsSQL = "DELETE FROM " & lsTabela
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        lsSQL = "SELECT * FROM " & lsTabela
        lrReg.Close()
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 32)
            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("cadCodDetAssunto").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadDenominacao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadreserva").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        lsTabela = "FGCAURES"
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        Call oProgresso.CR_SetProgresso("", 40)
        lnNumLin = 0

        lsSQL = "DELETE FROM " & lsTabela
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        lsSQL = "SELECT * FROM " & lsTabela
        lrReg.Close()
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 40)
            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("cadCodDetAssunto").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadDenominacao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadreserva").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        lsTabela = "CATEGTRA"
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        Call oProgresso.CR_SetProgresso("", 48)
        lnNumLin = 0

        lsSQL = "DELETE FROM " & lsTabela
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        lsSQL = "SELECT * FROM " & lsTabela
        lrReg.Close()
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 48)
            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("cadCodDetAssunto").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadDenominacao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadreserva").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)


            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        lsTabela = "TABOCOR"
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        Call oProgresso.CR_SetProgresso("", 56)
        lnNumLin = 0

        lsSQL = "DELETE FROM " & lsTabela
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        lsSQL = "SELECT * FROM " & lsTabela
        lrReg.Close()
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 56)
            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("cadCodDetAssunto").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadDenominacao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadreserva").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        lsTabela = "TABCDREC"
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        Call oProgresso.CR_SetProgresso("", 64)
        lnNumLin = 0

        lsSQL = "DELETE FROM " & lsTabela
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        lsSQL = "SELECT * FROM " & lsTabela
        lrReg.Close()
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 64)
            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("cadCodDetAssunto").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadDenominacao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("cadreserva").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        lsTabela = "GRL_INFOR_ALVO_N"
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        Call oProgresso.CR_SetProgresso("", 72)
        lnNumLin = 0

        ' Clause rows are deleted first. This subquery runs on DEST while DEST's own
        ' griPropSentenca=1 rows still exist, so it can still find the codes whose clauses must
        ' go.
        lsSQL = "DELETE FROM GRL_INFALVO_CLAUSULA WHERE griCodInfAlvo IN"
        lsSQL = lsSQL & " (SELECT griCodInfAlvo FROM GRL_INFOR_ALVO_N WHERE griPropSentenca=1)"
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        ' Only rows with griPropSentenca=1 are replaced. Other rows in DEST keep their values and
        ' are never compared with the source.
        lsSQL = "DELETE FROM " & lsTabela
        lsSQL = lsSQL & " WHERE griPropSentenca=1"
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        ' The same filter is applied to ORIG, so only that subset is inserted back.
        lsSQL = "SELECT * FROM " & lsTabela
        lsSQL = lsSQL & " WHERE griPropSentenca=1"
        lrReg.Close()
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 72)
            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("griCodInfAlvo").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("griTipoBanco").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("griDenominacao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("griPropSentenca").Value, 3) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        lsTabela = "GRL_INFALVO_CLAUSULA"
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        Call oProgresso.CR_SetProgresso("", 80)
        lnNumLin = 0

        ' Repeats the clause delete, now against the parent rows just inserted from ORIG. This
        ' also clears clauses tied to any code that arrived new in this copy.
        lsSQL = "DELETE FROM " & lsTabela
        lsSQL = lsSQL & " WHERE griCodInfAlvo IN"
        lsSQL = lsSQL & " (SELECT griCodInfAlvo FROM GRL_INFOR_ALVO_N "
        lsSQL = lsSQL & "  WHERE griPropSentenca=1)"
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        ' Source clauses are filtered by ORIG's own parent set. They are inserted after their
        ' parent rows, which the previous section already wrote.
        lsSQL = "SELECT * FROM " & lsTabela & " IC"
        lsSQL = lsSQL & " WHERE IC.griCodInfAlvo IN"
        lsSQL = lsSQL & " (SELECT IA.griCodInfAlvo FROM GRL_INFOR_ALVO_N  IA"
        lsSQL = lsSQL & "  WHERE IA.griPropSentenca=1)"
        lrReg.Close()
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 80)
            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("griCodInfAlvo").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("griTipoBanco").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("griCodClausula").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("griNroSegmento").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("griTextoSegmento").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)


            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        lsTabela = "REGINTERNO"
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        Call oProgresso.CR_SetProgresso("", 88)
        lnNumLin = 0

        lsSQL = "DELETE FROM " & lsTabela
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        lsSQL = "SELECT * FROM " & lsTabela
        lrReg.Close()
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 88)
            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("rgiCodigo").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("rgidescricao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("rgiTipoDado").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        lsTabela = "SIS_RECURSO_SISTEMA"
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        Call oProgresso.CR_SetProgresso("", 96)
        lnNumLin = 0

        lsSQL = "DELETE FROM " & lsTabela
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        lsSQL = "SELECT * FROM " & lsTabela
        lrReg.Close()
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 96)
            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            ' Eleven values in SIS_RECURSO_SISTEMA's column order. Because no column list is
            ' given, a different column order in DEST would put values in the wrong columns.
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("NroModulo").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("RootKey").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("ItemKey").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("Indentacao").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("NodoFolha").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("ItemID").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("Descricao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("TratamSeguranca").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("PrivilegioPadrao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("Opcional").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("CustomFlagID").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)

            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        lsTabela = "TRN_ATRIBUTO"
        oProgresso.CR_iTituloProcesso = "Copiando..." & lsTabela
        ' 97 follows 96 as a fixed step, leaving 100 for the end of the method.
        Call oProgresso.CR_SetProgresso("", 97)
        lnNumLin = 0

        lsSQL = "DELETE FROM " & lsTabela
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        lsSQL = "SELECT * FROM " & lsTabela
        lrReg.Close()
        lrReg = CRLibCnx.ORIG.Cnx.Execute(lsSQL, , 0)
        Do While Not lrReg.EOF
            lnNumLin = lnNumLin + 1
            Call oProgresso.CR_SetProgresso(lnNumLin, 97)
            lsSQL = "INSERT INTO " & lsTabela
            lsSQL = lsSQL & " VALUES ("
            lsSQL = lsSQL & Me.fChecaCampo(lrReg.Fields("atrCodAtributo").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("atrDenominacao").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("atrTabelaOrigem").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("atrChave").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("atrNomeInterno").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("atrTipoAtributo").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("atrTamanho").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("atrDecimais").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("atrLegenda").Value, 10)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("atrPickList").Value, 3)
            lsSQL = lsSQL & "," & Me.fChecaCampo(lrReg.Fields("atrPListComent").Value, 10) & ")"
            CRLibCnx.DEST.Cnx.Execute(lsSQL)


            lrReg.MoveNext()
            DoEvents6()
        Loop
        '-----------------------------------------------------------------------
        Call oProgresso.CR_SetProgresso("", 100)

        ' Success falls into Resume_Erro, so the pointer reset and recordset close run on both the
        ' success and the error path.
        fDBCopiaTabPrivativas = True

Resume_Erro:

        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        If Not lrReg Is Nothing AndAlso lrReg.State = ADODB.ObjectStateEnum.adStateOpen Then lrReg.Close()

        Exit Function
Erro:
        ' Shows the table-copy error and returns False, then resumes at the shared cleanup above.
        MsgBox6("(" & CStr(Err.Number) & ")-" & Err.Description, MsgBoxStyle.Critical, "Cópia das Tabelas Privativas")
        fDBCopiaTabPrivativas = False
        Resume Resume_Erro
        Resume

    End Function


    '------------------------------------------------------------------------------------------------------------------------
    '
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub cmdConverte_Click() Handles cmdConverte.Click

        ' Runs the whole conversion in a fixed order: service pack, recreate the dictionary,
        ' Access field settings, dictionary copy and the other tables. It then closes ORIG and,
        ' for Access, renames the file. A False result from any step writes a status and jumps to
        ' Exit_cmdConverte_Click, skipping the remaining steps. Runtime errors reach the same
        ' label through Erro. The button is disabled only after a full successful run.
        On Error GoTo Erro

        ' cmdConectaBDConv_Click fills this label from the service pack's CR_DBVersao. A value of
        ' "770" stops the run here with nothing changed.
        If Me.lblBDVersao.Caption = "770" Then

            MsgBox6("O Banco de dados já está atualizado!", MsgBoxStyle.Information, "Crítica")
            Exit Sub
        End If

        ' Only an Oracle connection sets lfTblSpc. Other databases skip both checks and may
        ' continue with empty tablespace text.
        If lfTblSpc = True Then
            '----------------------------------------------------------
            If Trim(Me.txTblSpcData.Text) = "" Then
                MsgBox6("Falta nome da Tablespace!", MsgBoxStyle.Critical, "Crítica")
                Me.txTblSpcData.SetFocus()
                Exit Sub
            End If
            '----------------------------------------------------------
            If Trim(Me.txTblSpcIdx.Text) = "" Then
                MsgBox6("Falta nome da Tablespace!", MsgBoxStyle.Critical, "Crítica")
                Me.txTblSpcIdx.SetFocus()
                Exit Sub
            End If
        End If
        '----------------------------------------------------------
        gsTSDADOS = Me.txTblSpcData.Text
        ' Both globals are set even when empty. fDBCriaDicion reads gsTSINDEX only when building
        ' Oracle index statements.
        gsTSINDEX = Me.txTblSpcIdx.Text
        '----------------------------------------------------------
        'Executa SP de atualização do BD
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' The status bar panel is the user's only record of which step stopped a run.
        Me.stBar.Panels(1).Text = "Convertendo..."

        With gobjSvcPck

            ' The tablespace names go to the service pack as well as to the globals used when the
            ' dictionary is recreated.
            .CR_TableSpaceDados = Me.txTblSpcData.Text
            .CR_TableSpaceIndex = Me.txTblSpcIdx.Text

            ' On failure the service pack's own message is shown and the run stops. The release of
            ' gobjSvcPck below is skipped, so Form_Unload releases it.
            If .CR_ExecSrvPack(1) = False Then
                MsgBox6(.CR_MsgErro, MsgBoxStyle.Critical, "Atualização")
                Me.stBar.Panels(1).Text = "Interrompido por erro!"
                GoTo Exit_cmdConverte_Click
            End If
        End With
        '****************************************************************************************************
        gobjSvcPck = Nothing

        'CRIA DICIONARIO --- CRIA DICIONARIO --- CRIA DICIONARIO --- CRIA DICIONARIO ---------------------------------
        With oProgresso
            ' These window options are set once here and hold for every later progress call of the
            ' create and copy steps.
            .CR_iPermiteInterromper = False
            .CR_iAtivaGlobal = False
            .CR_iTituloJanela = "Atualizaçao do Dicionário"
        End With

        Me.stBar.Panels(1).Text = "Criando Dicionário..."
        ' Drops and recreates the DCN_ tables in DEST. This leaves them empty and in the column
        ' order that fDBCopiaDicion's INSERTs rely on.
        If Me.fDBCriaDicion = False Then
            Me.stBar.Panels(1).Text = "Interrompido por erro!"
            GoTo Exit_cmdConverte_Click
        End If
        'COPIA DICIONARIO --- COPIA DICIONARIO --- COPIA DICIONARIO --- COPIA DICIONARIO -------------------------------
        If CRLibCnx.DEST.BDTipo = TD_BDTIPO.BD_ACCESS Then

            ' Runs only for Access. Fields must accept NULL and empty text before the copy,
            ' because fChecaCampo produces NULL for empty values.
            If Me.fSetPermiteStrNula = False Then

                Me.stBar.Panels(1).Text = "Interrompido por erro!"

                GoTo Exit_cmdConverte_Click
            End If
        End If

        ' The dictionary rows are copied only after the tables exist and, for Access, after the
        ' field rules are relaxed.
        If Me.fDBCopiaDicion() = False Then
            Me.stBar.Panels(1).Text = "Interrompido por erro!"
            GoTo Exit_cmdConverte_Click
        End If
        Me.stBar.Panels(1).Text = "Criando Tabelas privativas..."
        If Me.fDBCopiaTabPrivativas = False Then
            Me.stBar.Panels(1).Text = "Interrompido por erro!"
            GoTo Exit_cmdConverte_Click
        End If

        Me.stBar.Panels(1).Text = "Fechando BD Estrutura..."
        ' ORIG is closed only on the success path. The paths that stop early leave it open for
        ' Form_Unload to close.
        CRLibCnx.ORIG.Cnx.Close()

        If CRLibCnx.DEST.BDTipo = TD_BDTIPO.BD_ACCESS Then
            Me.stBar.Panels(1).Text = "Renomeando BD convertido..."

            oProgresso.CR_iTituloProcesso = "Renomeando o BD..."
            Call oProgresso.CR_SetProgresso("", 90)
            DoEvents6()

            ' DEST is closed and released first, so the converted file is no longer held open by
            ' this connection when it is renamed.
            If CRLibCnx.DEST.Cnx.State = ADODB.ObjectStateEnum.adStateOpen Then CRLibCnx.DEST.Cnx.Close()
            CRLibCnx.DEST.Cnx = Nothing
            DoEvents6()

            ' Renames only when the converted file exists. Any earlier HumDB770.mdb in the same
            ' folder is deleted first, because Rename fails when the target name already exists.
            If Dir6(CRLibCnx.DEST.BDPath & CRLibCnx.DEST.BDNome, FileAttribute.Normal) <> "" Then

                If Dir6(CRLibCnx.DEST.BDPath & "HumDB770.mdb", FileAttribute.Normal) <> "" Then
                    Kill(CRLibCnx.DEST.BDPath & "HumDB770.mdb")
                End If
                DoEvents6()

                ' The converted file keeps its folder and takes the fixed name HumDB770.mdb.
                Rename(CRLibCnx.DEST.BDPath & CRLibCnx.DEST.BDNome, CRLibCnx.DEST.BDPath & "HumDB770.mdb")
            End If
        End If

        Me.stBar.Panels(1).Text = "Concluido com sucesso!"
        ' Disabled so the same session cannot run the conversion a second time.
        Me.cmdConverte.Enabled = False
Exit_cmdConverte_Click:
        ' Reached on success, on step failures and from the error handler. It ends the progress
        ' window and restores the screen pointer.
        oProgresso.CR_Termina()
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Erro:
        ' Any unhandled runtime error in the steps above is reported here with its number and
        ' text.
        Me.stBar.Panels(1).Text = "Interrompido por erro!"
        MsgBox6("(" & CStr(Err.Number) & ")-" & Err.Description, MsgBoxStyle.Critical, "Conversão")
        Resume Exit_cmdConverte_Click
        Resume
    End Sub


    '------------------------------------------------------------------------------------------------------------------------
    '
    '------------------------------------------------------------------------------------------------------------------------
    Function fDBCriaDicion() As Boolean

        ' Drops the seven DCN_ tables in DEST and recreates them with their primary keys and two
        ' extra indexes. Each column is built through CR_fTpDado and each key through
        ' CR_fConstraint. The drops run while errors are resumed, so a failing DROP does not stop
        ' the sequence. From the first CREATE on, any error names the table held in lsTabela and
        ' returns False. The progress base goes 10, 20, 50 and then 100.
        On Error Resume Next

        Dim lsSQL As String
        Dim lsTabela As String
        Dim lsErro As String
        Dim lsTpLista As String

        lsSQL = ""
        lsErro = ""
        lsTabela = ""
        lsTpLista = ""

        ' HANA gets CREATE COLUMN TABLE. For every other type lsTpLista stays empty and the text
        ' becomes "CREATE  TABLE", with a double space.
        If CRLibCnx.DEST.BDTipo = TD_BDTIPO.BD_HANA Then
            lsTpLista = " COLUMN "
        End If

        'APAGA TABELAS COM BASE NO DICIONARIO
        oProgresso.CR_iTituloProcesso = "Removendo o Dicionário antigo"
        DoEvents6()

        ' The tables are dropped in the same order in which they are created and copied later.
        CRLibCnx.DEST.Cnx.Execute("DROP TABLE DCN_TABELA")
        If Err.Number Then Resume Next
        CRLibCnx.DEST.Cnx.Execute("DROP TABLE DCN_CAMPO")
        If Err.Number Then Resume Next
        CRLibCnx.DEST.Cnx.Execute("DROP TABLE DCN_INDICE")
        If Err.Number Then Resume Next
        CRLibCnx.DEST.Cnx.Execute("DROP TABLE DCN_CMPINDICE")
        If Err.Number Then Resume Next
        CRLibCnx.DEST.Cnx.Execute("DROP TABLE DCN_TIPODADO")
        If Err.Number Then Resume Next
        CRLibCnx.DEST.Cnx.Execute("DROP TABLE DCN_RELATORIO")
        If Err.Number Then Resume Next
        CRLibCnx.DEST.Cnx.Execute("DROP TABLE DCN_IMPORTACAO")
        If Err.Number Then Resume Next

        Call oProgresso.CR_SetProgresso("Removendo...", 10)

        DoEvents6()

        ' The handler is switched on only after the drops, so every CREATE and CREATE INDEX
        ' failure is reported.
        On Error GoTo Erro
        'CRIA TABELAS COM BASE NO DICIONARIO
        lsTabela = "DCN_TABELA"
        ' The text starts, for example, as "CREATE  TABLE DCN_TABELA (". Each CR_fTpDado call
        ' appends one column, and the rest of the statement after the columns comes only from
        ' CR_fConstraint.
        lsSQL = "CREATE " & lsTpLista & " TABLE " & lsTabela & " ("
        ' The third argument is True exactly on the columns that this table's CR_fConstraint names
        ' as its key. The same holds for every table created here.
        lsSQL = lsSQL & "tabNome " & CR_fTpDado(TD_DBTPDADO.dT_10, 40, True, 0)
        lsSQL = lsSQL & "tabDescricao " & CR_fTpDado(TD_DBTPDADO.dT_10, 60, False, 0)
        lsSQL = lsSQL & "tabObserv " & CR_fTpDado(TD_DBTPDADO.dT_10, 255, False, 0)
        lsSQL = lsSQL & "tabClasse " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "tabOcorrencias " & CR_fTpDado(TD_DBTPDADO.dT_4, 0, False, 0)
        lsSQL = lsSQL & "tabTamRegistro " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "tabNomeExterno " & CR_fTpDado(TD_DBTPDADO.dT_10, 12, False, 0)
        lsSQL = lsSQL & "tabTipo " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "tabNomeSegmento " & CR_fTpDado(TD_DBTPDADO.dT_10, 30, False, 0)
        lsSQL = lsSQL & "tabFatorIndividual " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "tabDono " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "tabPodeImportar " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "tabFamiliaDados " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "tabOrdemImport " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "tabGeraChave " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "tabMantemConteudo " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & CR_fConstraint("PK_DCN_TABELA", "tabNome")
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        lsTabela = "DCN_CAMPO"
        lsSQL = "CREATE " & lsTpLista & " TABLE " & lsTabela & " ("
        lsSQL = lsSQL & "cmpTabNome " & CR_fTpDado(TD_DBTPDADO.dT_10, 40, True, 0)
        lsSQL = lsSQL & "cmpNroCampo " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, True, 0)
        lsSQL = lsSQL & "cmpNome " & CR_fTpDado(TD_DBTPDADO.dT_10, 40, True, 0)
        lsSQL = lsSQL & "cmpDescricao " & CR_fTpDado(TD_DBTPDADO.dT_10, 60, False, 0)
        lsSQL = lsSQL & "cmpTipo " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "cmpTamanho " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "cmpTamLayOut " & CR_fTpDado(TD_DBTPDADO.dT_6, 0, False, 0)
        lsSQL = lsSQL & "cmpChaveEstrang " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "cmpTabChvEstrang " & CR_fTpDado(TD_DBTPDADO.dT_10, 40, False, 0)
        lsSQL = lsSQL & "cmpObserv " & CR_fTpDado(TD_DBTPDADO.dT_10, 255, False, 0)
        lsSQL = lsSQL & "cmpChavePrimaria " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "cmpObrigatorio " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "cmpAlias " & CR_fTpDado(TD_DBTPDADO.dT_10, 5, False, 0)
        lsSQL = lsSQL & "cmpLista " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & CR_fConstraint("PK_DCN_CAMPO", "cmpTabNome,cmpNroCampo,cmpNome")
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        ' Secondary index on cmpTabChvEstrang. For Oracle a TABLESPACE clause is appended using
        ' gsTSINDEX, which cmdConverte_Click has checked is not blank.
        lsSQL = "CREATE INDEX IX1_DCN_CAMPO ON DCN_CAMPO(cmpTabChvEstrang)"
        If CRLibCnx.DEST.BDTipo = TD_BDTIPO.BD_ORACLE Then

            lsSQL = lsSQL & " TABLESPACE " & gsTSINDEX
        End If
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        oProgresso.CR_iTituloProcesso = "Criando o Dicionário novo"
        Call oProgresso.CR_SetProgresso("Recriando...", 20)
        DoEvents6()

        lsTabela = "DCN_INDICE"
        lsSQL = "CREATE " & lsTpLista & " TABLE " & lsTabela & " ("
        lsSQL = lsSQL & "idxTabNome " & CR_fTpDado(TD_DBTPDADO.dT_10, 40, True, 0)
        lsSQL = lsSQL & "idxNome " & CR_fTpDado(TD_DBTPDADO.dT_10, 15, True, 0)
        lsSQL = lsSQL & "idxUnico " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "idxPrimario " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "idxObserv " & CR_fTpDado(TD_DBTPDADO.dT_10, 255, False, 0)
        lsSQL = lsSQL & "idxNomeSegmento " & CR_fTpDado(TD_DBTPDADO.dT_10, 30, False, 0)
        lsSQL = lsSQL & CR_fConstraint("PK_DCN_INDICE", "idxTabNome,idxNome")
        CRLibCnx.DEST.Cnx.Execute(lsSQL)


        lsTabela = "DCN_CMPINDICE"
        lsSQL = "CREATE " & lsTpLista & " TABLE " & lsTabela & " ("
        lsSQL = lsSQL & "cixTabNome " & CR_fTpDado(TD_DBTPDADO.dT_10, 40, True, 0)
        lsSQL = lsSQL & "cixIdxNome " & CR_fTpDado(TD_DBTPDADO.dT_10, 15, True, 0)
        lsSQL = lsSQL & "cixPosicao " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, True, 0)
        lsSQL = lsSQL & "cixNomeCampo " & CR_fTpDado(TD_DBTPDADO.dT_10, 40, False, 0)
        lsSQL = lsSQL & "cixOrdClassif " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & CR_fConstraint("PK_DCN_CMPINDICE", "cixTabNome,cixIdxNome,cixPosicao")
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        Call oProgresso.CR_SetProgresso("Recriando...", 50)
        DoEvents6()

        lsTabela = "DCN_TIPODADO"
        lsSQL = "CREATE " & lsTpLista & " TABLE " & lsTabela & " ("
        lsSQL = lsSQL & "tpdTipoBanco " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, True, 0)
        lsSQL = lsSQL & "tpdTipoDadoVB " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, True, 0)
        lsSQL = lsSQL & "tpdTipoDadoODBC " & CR_fTpDado(TD_DBTPDADO.dT_10, 20, False, 0)
        lsSQL = lsSQL & CR_fConstraint("PK_DCN_TIPODADO", "tpdTipoBanco,tpdTipoDadoVB")
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        ' The index name depends on HDIC's database type (DcnTpd2Idx for Access), while the
        ' tablespace suffix below depends on DEST's type.
        lsSQL = "CREATE INDEX " & If(CRLibCnx.HDIC.BDTipo = TD_BDTIPO.BD_ACCESS, "DcnTpd2Idx", "IX1_DCN_TIPODADO")
        lsSQL = lsSQL & " ON DCN_TIPODADO(tpdTipoDadoVB)"
        If CRLibCnx.DEST.BDTipo = TD_BDTIPO.BD_ORACLE Then

            lsSQL = lsSQL & " TABLESPACE " & gsTSINDEX
        End If
        CRLibCnx.DEST.Cnx.Execute(lsSQL)


        lsTabela = "DCN_RELATORIO"
        lsSQL = "CREATE " & lsTpLista & " TABLE " & lsTabela & " ("
        lsSQL = lsSQL & "relCodigo " & CR_fTpDado(TD_DBTPDADO.dT_10, 6, True, 0)
        lsSQL = lsSQL & "relTipo " & CR_fTpDado(TD_DBTPDADO.dT_10, 1, False, 0)
        lsSQL = lsSQL & "relDescricao " & CR_fTpDado(TD_DBTPDADO.dT_10, 50, False, 0)
        lsSQL = lsSQL & CR_fConstraint("PK_DCN_RELATORIO", "relCodigo")
        CRLibCnx.DEST.Cnx.Execute(lsSQL)


        lsTabela = "DCN_IMPORTACAO"
        lsSQL = "CREATE " & lsTpLista & " TABLE " & lsTabela & " ("
        lsSQL = lsSQL & "impFamiliaDados " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, True, 0)
        lsSQL = lsSQL & "impTabela " & CR_fTpDado(TD_DBTPDADO.dT_10, 30, True, 0)
        lsSQL = lsSQL & "impOrdem " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "impGeraChave " & CR_fTpDado(TD_DBTPDADO.dT_3, 0, False, 0)
        lsSQL = lsSQL & "impNomeExterno " & CR_fTpDado(TD_DBTPDADO.dT_10, 12, False, 0)
        lsSQL = lsSQL & CR_fConstraint("PK_DCN_IMPORTACAO", "impFamiliaDados,ImpTabela")
        CRLibCnx.DEST.Cnx.Execute(lsSQL)

        ' Reached only if every CREATE succeeded, since the handler is now active.
        Call oProgresso.CR_SetProgresso("", 100)
        DoEvents6()

        fDBCriaDicion = True

Resume_Erro:
        Exit Function
Erro:
        ' lsTabela still holds the last table assigned. For an index failure it therefore names
        ' the table that the index belongs to.
        lsErro = "Erro na criação da tabela: " & lsTabela & vbCrLf
        lsErro = lsErro & "Erro:(" & CStr(Err.Number) & ")-" & Err.Description
        MsgBox6(lsErro, MsgBoxStyle.Critical, "Criação do Dicionário")
        fDBCriaDicion = False

        Resume Resume_Erro

    End Function

    ''' <summary>
    ''' Turns one recordset value into SQL text for the copy INSERTs. DBNull always becomes NULL. An
    ''' empty string becomes NULL for the dT_3/dT_4, dT_6/dT_7 and dT_10 groups. Non-empty values go
    ''' out bare for dT_3/dT_4, through oLib.CR_fDesformatVlr for dT_6/dT_7, and through
    ''' oLib.CR_fCheckTexto wrapped in single quotes for dT_10. For example, DBNull gives NULL, and
    ''' "ABC" in the dT_10 group gives CR_fCheckTexto's result between quotes. Errors inside are
    ''' resumed and never reach the caller.
    ''' </summary>
    Private Function fChecaCampo(ByVal pCampo As Object, ByVal pTipo As Short) As String
        On Error Resume Next

        ' The DBNull check must come first, because CStr below fails on DBNull.
        If IsDBNull(pCampo) Then

            fChecaCampo = "NULL"
            Exit Function
        End If
        ' pCampo is reassigned as text, so the later tests against "" compare strings. Numbers
        ' come out in CStr's current-culture format.
        pCampo = CStr(pCampo)

        Select Case pTipo

            Case TD_DBTPDADO.dT_3, TD_DBTPDADO.dT_4

                If pCampo = "" Then
                    fChecaCampo = "NULL"
                Else
                    fChecaCampo = pCampo
                End If

            ' This group passes the text through oLib.CR_fDesformatVlr rather than returning it
            ' bare.
            Case TD_DBTPDADO.dT_6, TD_DBTPDADO.dT_7

                If pCampo = "" Then
                    fChecaCampo = "NULL"
                Else
                    fChecaCampo = oLib.CR_fDesformatVlr(pCampo)
                End If

            Case TD_DBTPDADO.dT_10

                If pCampo = "" Then
                    fChecaCampo = "NULL"
                Else
                    ' Chr(39) is the single quote, placed around the checked text to make a SQL
                    ' string literal.
                    fChecaCampo = Chr(39) & oLib.CR_fCheckTexto(pCampo) & Chr(39)
                End If

            Case Else

                ' Any other type code returns the text unchanged, even when it is empty. An empty
                ' result leaves an empty slot in the VALUES list, such as "(1,,2)".
                fChecaCampo = pCampo

        End Select

        Exit Function

    End Function

    Private Sub cmdBuscaBDEstrutura_Click() Handles cmdBuscaBDEstrutura.Click
        ' Lets the user pick the structure database and opens CRLibCnx.ORIG on it through the Jet
        ' OLE DB provider. Only after a successful open is the convert button enabled, and this
        ' button is then disabled so ORIG is opened only once.
        On Error GoTo Erro
        Dim oCommDlg As VB6CommonDialog

        ' Uses the form's common dialog control through a local reference, released after use.
        oCommDlg = CMDialog1

        With oCommDlg
            ' With CancelError set, dismissing the dialog raises an error instead of returning, so
            ' the text box is left unchanged.
            .CancelError = True
            .DefaultExt = ".mdb"
            .FileName = "HumDBIni77.mdb"
            .DialogTitle = "Abre BD MS Access"
            .Filter = "MS Access (*.mdb)|*.mdb"
            .InitDir = VisualBasic6_Support.App6.Path

            .ShowOpen()
            Me.txBDEstrutura.Text = .FileName
        End With
        oCommDlg = Nothing

        ' Case-insensitive substring test on the full path. "C:\Dados\humdbini77.mdb" passes,
        ' while "C:\Dados\Outro.mdb" stops here and leaves ORIG unopened.
        If InStr(UCase(Me.txBDEstrutura.Text), "HUMDBINI77.MDB") = 0 Then

            MsgBox6("Banco de inicialização deve ser HumDBIni77.mdb", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' A new connection object replaces any earlier ORIG connection before it is configured.
        CRLibCnx.ORIG.Cnx = New ADODB.Connection
        With CRLibCnx.ORIG
            .BDTipo = TD_BDTIPO.BD_ACCESS
            .BDCnxStr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Me.txBDEstrutura.Text
            .BDModelo = CRLibCnx.I_vBDNome(.BDTipo)
            ' A ConnectionTimeout of 0 sets no time limit on opening. The client-side cursor
            ' location is set before Open.
            .Cnx.ConnectionTimeout = 0
            .Cnx.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Cnx.ConnectionString = .BDCnxStr
            .Cnx.Open()
        End With

        cmdBuscaBDEstrutura.Enabled = False
        Me.cmdConverte.Enabled = True

        Exit Sub
Erro:
        ' Error 32755 ends the Sub silently. Every other error is shown with its number.
        If Err.Number = 32755 Then Exit Sub

        MsgBox6("(" & CStr(Err.Number) & ")-" & Err.Description, MsgBoxStyle.Critical, "Conversão")
        Exit Sub
        Resume
    End Sub

    Private Sub cmdConectaBDConv_Click() Handles cmdConectaBDConv.Click

        ' Option 0 connects through sConecta. Otherwise the modal DIC_ConexaoIndep runs, and
        ' CRLibCnx.ICNX is then copied into DEST.
        If optBDConvCnx(0).Value = True Then
            Call Me.sConecta()
        Else

            Call DIC_ConexaoIndep.Show(1, Nothing)
            ' DEST takes whatever ICNX holds after the dialog closes. The BDAberto test below
            ' decides whether anything else happens.
            CRLibCnx.DEST = CRLibCnx.ICNX

        End If

        With CRLibCnx.DEST
            ' Nothing else happens unless DEST reports itself open, so a cancelled or failed
            ' connection leaves the form unchanged.
            If .BDAberto = True Then


                Me.lblConvStatus.Caption = "Conectado: " & .DSN & " (" & CRLibCnx.I_vBDNome(CRLibCnx.DEST.BDTipo) & ")"

                ' A new service-pack object is bound to DEST's type and connection and to
                ' CRLibCnx.I_sVersao. cmdConverte_Click later runs it and releases it.
                gobjSvcPck = New CRSvcPack.CRServicePack
                With gobjSvcPck
                    .CR_ClasseBD = CRLibCnx.DEST.BDTipo
                    .CR_Versao = CRLibCnx.I_sVersao
                    .CR_Conexao = CRLibCnx.DEST.Cnx
                    ' A failed initialisation exits before the version and model labels are filled
                    ' or any button state changes.
                    If .CR_Inicializa() = False Then
                        MsgBox6(.CR_MsgErro, MsgBoxStyle.Critical, "Inicialização")
                        Exit Sub
                    End If
                    Me.lblBDVersao.Caption = .CR_DBVersao
                    Me.lblTpBanco.Caption = CRLibCnx.DEST.BDModelo
                End With

                ' At "770" both connect and source selection are disabled. Otherwise connect is
                ' disabled and source selection is enabled.
                If Me.lblBDVersao.Caption = "770" Then

                    MsgBox6("O Banco de dados já está atualizado!", MsgBoxStyle.Information, "Crítica")
                    Me.cmdConectaBDConv.Enabled = False
                    Me.frBDEstrutura.Enabled = False
                Else
                    ' Only Oracle enables the tablespace inputs and sets lfTblSpc, which makes
                    ' cmdConverte_Click require both names.
                    If CRLibCnx.DEST.BDTipo = TD_BDTIPO.BD_ORACLE Then

                        lfTblSpc = True
                        Me.frTabSpc.Enabled = True
                        Me.Label5.Enabled = True
                        Me.Label6.Enabled = True
                        Me.txTblSpcData.Enabled = True
                        Me.txTblSpcIdx.Enabled = True
                    End If

                    Me.cmdConectaBDConv.Enabled = False
                    Me.frBDEstrutura.Enabled = True


                End If
            End If
        End With

    End Sub

    Private Sub sConecta()

        ' Opens DEST through the connection manager. Type, DSN, connection string, connection and
        ' BDAberto are filled only when the manager returns a registry entry. BDNome and BDPath
        ' are then derived from the connection string for the Access file steps.
        Dim oGer As CRCnxMgr80.CRGerenciadorConexao
        Dim oReg As CRCfgMgr80.CRRegConexao

        On Error GoTo Erro

        oGer = New CRCnxMgr80.CRGerenciadorConexao

        Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        DoEvents6()

        ' A fresh connection is placed in DEST first. It is replaced by the manager's connection
        ' only when a registry entry comes back.
        CRLibCnx.DEST.Cnx = New ADODB.Connection
        With oGer
            .CR_Versao = CRLibCnx.I_sVersao
            .CR_AbreConexao(0, False, Nothing, False)
            oReg = .CR_BDRegConexao
            ' With no registry entry, BDAberto is left as it was, and cmdConectaBDConv_Click acts
            ' on that value.
            If Not oReg Is Nothing Then

                CRLibCnx.DEST.BDCnxStr = .CR_BDCnxString
                CRLibCnx.DEST.BDTipo = oReg.TipoBD
                CRLibCnx.DEST.DSN = oReg.FonteDados
                CRLibCnx.DEST.Cnx = .CR_BDConexao
                CRLibCnx.DEST.BDAberto = True

            End If
        End With

        With CRLibCnx.DEST
            ' fGetDBQ reads the connection string. sExtraiPathNome receives BDNome both as its
            ' source and as a target alongside BDPath. fSetPermiteStrNula and the rename later
            ' join these back together as BDPath & BDNome.
            .BDNome = fGetDBQ(.Cnx.ConnectionString)
            Call sExtraiPathNome(.BDNome, .BDNome, .BDPath)
        End With

Resume_Erro:
        ' The pointer is restored both on success and after an error message.
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Erro:
        MsgBox6("(" & CStr(Err.Number) & ")-" & Err.Description, MsgBoxStyle.Critical, "Abertura Conexão")
        Resume Resume_Erro
        Resume

    End Sub

    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo Erro

        ' Only the SAI key does anything: it unloads the form, which runs Form_Unload. Any other
        ' key falls through to the pointer reset.
        Select Case Button.Key

            Case "SAI"
                Unload6(Me)
                Exit Sub

        End Select

' Reached for keys other than SAI and after an error has been reported through oErr.
Resume_Erro:
        Me.MousePointer = 0

        Exit Sub
Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Operação", 0)
        Resume Resume_Erro

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        ' Places the form near the top-left corner of its container.
        Me.Top = 45
        Me.Left = 45

        Me.Icon = MDIDicionario.Icon
        Me.CRTBAR1.CR_MostraTitulo(gfMostraTitulo)
        Me.CRTBAR1.CR_SetBarra("0")

        ' Disables MDI menu entries 0 and 6 and toolbar button 2 while this form is open.
        ' Form_Unload re-enables the same three.
        MDIDicionario.mnuArqOpc(0).Enabled = False
        MDIDicionario.Toolbar.Buttons(2).Enabled = False
        MDIDicionario.mnuArqOpc(6).Enabled = False

        ' Option 0, which connects through sConecta, is the default. lfTblSpc starts False until
        ' an Oracle connection sets it.
        Me.optBDConvCnx(0).Value = True
        lfTblSpc = False

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' Errors are resumed so that a connection that was never opened, or was already released,
        ' cannot stop the unload.
        On Error Resume Next

        MDIDicionario.mnuArqOpc(0).Enabled = True
        MDIDicionario.Toolbar.Buttons(2).Enabled = True
        MDIDicionario.mnuArqOpc(6).Enabled = True

        ' DEST is closed and released. ORIG is only closed, if it is still open.
        If CRLibCnx.DEST.Cnx.State = ADODB.ObjectStateEnum.adStateOpen Then CRLibCnx.DEST.Cnx.Close()
        CRLibCnx.DEST.Cnx = Nothing
        If CRLibCnx.ORIG.Cnx.State = ADODB.ObjectStateEnum.adStateOpen Then CRLibCnx.ORIG.Cnx.Close()

        ' Releases the service pack when the conversion did not already do so.
        gobjSvcPck = Nothing

    End Sub

End Class
