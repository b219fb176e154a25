' Inserts and deletes rows of ESO_S1010_TAB_RUBRICA using the class's current field values, steps
' through a recordset, and releases resources at teardown. Exclui and SalvaDireto build SQL text
' with @, $[ ] and % markers. oSQL.CR_Traduz turns that text into the statement that mCnx
' executes, and both methods report their outcome through mRetorno. On Oracle and SQL Server,
' SalvaDireto does not run each insert at once. It appends translated inserts to the shared SqlDr
' buffer, counts them in mControleQuebra, and executes them twenty at a time, so a final call with
' pModo 9 is needed to send whatever is left. Other databases get one immediate execute per
' insert.
Imports ADODB

Partial Friend Class o77ESOS1010Rubrica

    ''' <summary>
    ''' Deletes the unexported rows for the current generation date, time and company, either all of
    ''' them or a single rubric entry, and sets mRetorno to cCR_OK or cCR_ERRO.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo TrataErro

        'Montagem da instrucao SQL
        Dim Sql As String
        Sql = "DELETE FROM ESO_S1010_TAB_RUBRICA"
        Sql = Sql & " WHERE "
        ' Field values are concatenated straight into the marked-up text. Unlike SalvaDireto, a
        ' blank date is not turned into NULL here, because the @ marker is always emitted.
        Sql = Sql & " DataGeracao = @" & mDataGeracao
        Sql = Sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        Sql = Sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' Rows whose Exportado is S or E are never deleted. A NULL Exportado needs its own Is Null
        ' test, because a <> comparison against NULL is not true in SQL, so without it those rows
        ' would be kept.
        Sql = Sql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' A zero mCodRubrica widens the delete to every unexported row of the date, time and
        ' company. Any other value also pins NroFilial, CodRubrica and Operacao. Example:
        ' mCodRubrica 0 removes the whole unexported generation, while 15 removes only rubric 15's
        ' row for the given branch and operation.
        If mCodRubrica <> 0 Then
            Sql = Sql & " AND NroFilial = %" & CStr(mNroFilial)
            Sql = Sql & " AND CodRubrica = %" & CStr(mCodRubrica)
            Sql = Sql & " AND Operacao = $[" & mOperacao & "]"
        End If

        With oSQL

            'Traduz o comando SQL
            If Not .CR_Traduz(Sql, False) Then
                ' On a translation failure, error 1019 shows the translator's message followed by
                ' the SQL it produced, and nothing is executed.
                oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                mRetorno = cCR_ERRO
                Exit Sub
            End If

            'Executa a instrucao SQL
            mCnx.Execute(.CR_SQLGerado)
        End With

        ' Reached only when Execute raised no error, since any failure there jumps to TrataErro
        ' first.
        mRetorno = cCR_OK

        Exit Sub

TrataErro:

        ' Runtime errors are displayed and the call is marked as failed. Unlike SalvaDireto, the
        ' handler's answer is ignored and nothing is retried.
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = cCR_ERRO

    End Sub

    ''' <summary>
    ''' Moves the shared recordset forward one row. It returns cCR_FIMARQ when there is no recordset
    ''' or the move passes the last row. Otherwise it hands the new current row to sMoveDados.
    ''' </summary>
    Public Sub LeProximo()

        ' Because of Resume Next, an error in MoveNext does not stop the method, and the EOF test
        ' that follows still decides the outcome.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = cCR_FIMARQ
            Exit Sub
        End If

        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = cCR_FIMARQ
            Exit Sub
        End If

        sMoveDados()

    End Sub

    ''' <summary>
    ''' Nothing is prepared at construction. The connection, the recordset and the SqlDr buffer are
    ''' not initialised in this routine.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Closes the recordset through FechaRecordset, then drops the references to it and to the
    ''' connection. Resume Next lets the references be cleared even if closing fails. Inserts still
    ''' waiting in SqlDr are not sent here, so a SalvaDireto(9) flush has to come before the object
    ''' is released.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        'Libera e desaloca os objetos globais
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' With any pModo except 9, inserts one row built from the current fields, either directly or
    ''' into the pending batch. With pModo 9, flushes the pending batch. The outcome goes to
    ''' mRetorno.
    ''' </summary>
    Public Sub SalvaDireto(ByVal pModo As Short)

        On Error GoTo TrataErro
        Dim i As Short
        Dim Insert As String

        ' Flush mode. It sends whatever is buffered, resets the counter and prepares the buffer
        ' for the next batch, then leaves without building an insert.
        If pModo = 9 Then

            'Testa o tipo de banco
            If mTipoBanco = cCR_ORACLE Or mTipoBanco = cCR_SQLSERVER Then
                'Verifica se possuem considos a serem inseridos no banco de dados
                If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then
                    If mTipoBanco = cCR_ORACLE Then
                        ' On Oracle the buffered inserts run as one anonymous block, which the
                        ' leading Begin opens and this End; closes.
                        SqlDr = SqlDr & "End;"
                    End If
                    mCnx.Execute(SqlDr)
                End If
                mRetorno = cCR_OK
                ' After a flush, the Oracle buffer starts again with "Begin " so the next insert
                ' lands inside a new block. Calling pModo 9 before the first insert sets up that
                ' starting text; SQL Server simply starts from an empty buffer.
                SqlDr = ""
                If mTipoBanco = cCR_ORACLE Then
                    SqlDr = "Begin "
                End If
                mControleQuebra = 0
            Else
                ' Other databases never buffer, so flushing only resets the buffer and the
                ' counter.
                mRetorno = cCR_OK
                SqlDr = ""
                mControleQuebra = 0
            End If
            Exit Sub

        End If

        ' i is always 1, so every pass through Reinicia, including a retry from the error handler,
        ' rebuilds the insert from the current field values.
        i = 1
Reinicia:
        If i = 1 Then

            'Monta instrucao de insercao dos dados
            Insert = "INSERT INTO ESO_S1010_TAB_RUBRICA("
            ' The column list and the VALUES list below must stay in the same order and have the
            ' same length. Each value is matched to its column by position only.
            Insert = Insert & "DataGeracao,"
            Insert = Insert & "HoraGeracao,"
            Insert = Insert & "CodEmpresa,"
            Insert = Insert & "NroFilial,"
            Insert = Insert & "CodRubrica,"
            Insert = Insert & "Operacao,"
            Insert = Insert & "IndExportacao,"
            Insert = Insert & "Exportado,"
            Insert = Insert & "Evento,"
            Insert = Insert & "versao,"
            Insert = Insert & "idEvento,"
            Insert = Insert & "tpAmb,"
            Insert = Insert & "procEmi,"
            Insert = Insert & "verProc,"
            Insert = Insert & "tpInscricao,"
            Insert = Insert & "nrInscricao,"
            Insert = Insert & "dtIniValidade,"
            Insert = Insert & "dtFimValidade,"
            Insert = Insert & "ideTabRubr,"
            Insert = Insert & "descRubrica,"
            Insert = Insert & "natRubrica,"
            Insert = Insert & "indProvDesc,"
            Insert = Insert & "codIncidCP,"
            Insert = Insert & "codIncidIRRF,"
            Insert = Insert & "codIncidFGTS,"
            Insert = Insert & "codIncidSIND,"
            Insert = Insert & "repDSR,"
            Insert = Insert & "repDecTerceiro,"
            Insert = Insert & "repFerias,"
            Insert = Insert & "repRescisao,"
            Insert = Insert & "observacao,"
            Insert = Insert & "tpProcessoCP0,"
            Insert = Insert & "nrProcessoCP0,"
            Insert = Insert & "codSuspCP0,"
            Insert = Insert & "extDecisaoCP0,"
            Insert = Insert & "tpProcessoCP1,"
            Insert = Insert & "nrProcessoCP1,"
            Insert = Insert & "codSuspCP1,"
            Insert = Insert & "extDecisaoCP1,"
            Insert = Insert & "tpProcessoCP2,"
            Insert = Insert & "nrProcessoCP2,"
            Insert = Insert & "codSuspCP2,"
            Insert = Insert & "extDecisaoCP2,"
            Insert = Insert & "tpProcessoCP3,"
            Insert = Insert & "nrProcessoCP3,"
            Insert = Insert & "codSuspCP3,"
            Insert = Insert & "extDecisaoCP3,"
            Insert = Insert & "tpProcessoCP4,"
            Insert = Insert & "nrProcessoCP4,"
            Insert = Insert & "codSuspCP4,"
            Insert = Insert & "extDecisaoCP4,"
            Insert = Insert & "tpProcessoCP5,"
            Insert = Insert & "nrProcessoCP5,"
            Insert = Insert & "codSuspCP5,"
            Insert = Insert & "extDecisaoCP5,"
            Insert = Insert & "tpProcessoCP6,"
            Insert = Insert & "nrProcessoCP6,"
            Insert = Insert & "codSuspCP6,"
            Insert = Insert & "extDecisaoCP6,"
            Insert = Insert & "tpProcessoCP7,"
            Insert = Insert & "nrProcessoCP7,"
            Insert = Insert & "codSuspCP7,"
            Insert = Insert & "extDecisaoCP7,"
            ' The CP8 to CP15 slots are written only when the table has an extDecisaoCP8 column.
            ' They add 32 columns, giving 127 columns in total without them and 159 with them.
            If oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") Then
                Insert = Insert & "tpProcessoCP8,"
                Insert = Insert & "nrProcessoCP8,"
                Insert = Insert & "codSuspCP8,"
                Insert = Insert & "extDecisaoCP8,"
                Insert = Insert & "tpProcessoCP9,"
                Insert = Insert & "nrProcessoCP9,"
                Insert = Insert & "codSuspCP9,"
                Insert = Insert & "extDecisaoCP9,"
                Insert = Insert & "tpProcessoCP10,"
                Insert = Insert & "nrProcessoCP10,"
                Insert = Insert & "codSuspCP10,"
                Insert = Insert & "extDecisaoCP10,"
                Insert = Insert & "tpProcessoCP11,"
                Insert = Insert & "nrProcessoCP11,"
                Insert = Insert & "codSuspCP11,"
                Insert = Insert & "extDecisaoCP11,"
                Insert = Insert & "tpProcessoCP12,"
                Insert = Insert & "nrProcessoCP12,"
                Insert = Insert & "codSuspCP12,"
                Insert = Insert & "extDecisaoCP12,"
                Insert = Insert & "tpProcessoCP13,"
                Insert = Insert & "nrProcessoCP13,"
                Insert = Insert & "codSuspCP13,"
                Insert = Insert & "extDecisaoCP13,"
                Insert = Insert & "tpProcessoCP14,"
                Insert = Insert & "nrProcessoCP14,"
                Insert = Insert & "codSuspCP14,"
                Insert = Insert & "extDecisaoCP14,"
                Insert = Insert & "tpProcessoCP15,"
                Insert = Insert & "nrProcessoCP15,"
                Insert = Insert & "codSuspCP15,"
                Insert = Insert & "extDecisaoCP15,"
            End If
            ' IRRF, FGTS and SIND each have ten process and suspension-code pairs, 60 columns in
            ' all, whatever the CP column test returns.
            Insert = Insert & "nrProcessoIRRF0,"
            Insert = Insert & "codSuspIRRF0,"
            Insert = Insert & "nrProcessoIRRF1,"
            Insert = Insert & "codSuspIRRF1,"
            Insert = Insert & "nrProcessoIRRF2,"
            Insert = Insert & "codSuspIRRF2,"
            Insert = Insert & "nrProcessoIRRF3,"
            Insert = Insert & "codSuspIRRF3,"
            Insert = Insert & "nrProcessoIRRF4,"
            Insert = Insert & "codSuspIRRF4,"
            Insert = Insert & "nrProcessoIRRF5,"
            Insert = Insert & "codSuspIRRF5,"
            Insert = Insert & "nrProcessoIRRF6,"
            Insert = Insert & "codSuspIRRF6,"
            Insert = Insert & "nrProcessoIRRF7,"
            Insert = Insert & "codSuspIRRF7,"
            Insert = Insert & "nrProcessoIRRF8,"
            Insert = Insert & "codSuspIRRF8,"
            Insert = Insert & "nrProcessoIRRF9,"
            Insert = Insert & "codSuspIRRF9,"
            Insert = Insert & "nrProcessoFGTS0,"
            Insert = Insert & "codSuspFGTS0,"
            Insert = Insert & "nrProcessoFGTS1,"
            Insert = Insert & "codSuspFGTS1,"
            Insert = Insert & "nrProcessoFGTS2,"
            Insert = Insert & "codSuspFGTS2,"
            Insert = Insert & "nrProcessoFGTS3,"
            Insert = Insert & "codSuspFGTS3,"
            Insert = Insert & "nrProcessoFGTS4,"
            Insert = Insert & "codSuspFGTS4,"
            Insert = Insert & "nrProcessoFGTS5,"
            Insert = Insert & "codSuspFGTS5,"
            Insert = Insert & "nrProcessoFGTS6,"
            Insert = Insert & "codSuspFGTS6,"
            Insert = Insert & "nrProcessoFGTS7,"
            Insert = Insert & "codSuspFGTS7,"
            Insert = Insert & "nrProcessoFGTS8,"
            Insert = Insert & "codSuspFGTS8,"
            Insert = Insert & "nrProcessoFGTS9,"
            Insert = Insert & "codSuspFGTS9,"
            Insert = Insert & "nrProcessoSIND0,"
            Insert = Insert & "codSuspSIND0,"
            Insert = Insert & "nrProcessoSIND1,"
            Insert = Insert & "codSuspSIND1,"
            Insert = Insert & "nrProcessoSIND2,"
            Insert = Insert & "codSuspSIND2,"
            Insert = Insert & "nrProcessoSIND3,"
            Insert = Insert & "codSuspSIND3,"
            Insert = Insert & "nrProcessoSIND4,"
            Insert = Insert & "codSuspSIND4,"
            Insert = Insert & "nrProcessoSIND5,"
            Insert = Insert & "codSuspSIND5,"
            Insert = Insert & "nrProcessoSIND6,"
            Insert = Insert & "codSuspSIND6,"
            Insert = Insert & "nrProcessoSIND7,"
            Insert = Insert & "codSuspSIND7,"
            Insert = Insert & "nrProcessoSIND8,"
            Insert = Insert & "codSuspSIND8,"
            Insert = Insert & "nrProcessoSIND9,"
            Insert = Insert & "codSuspSIND9,"
            Insert = Insert & "nroRecibo,"
            Insert = Insert & "dtIniNovaValidadeAlt,"
            Insert = Insert & "dtFimNovaValidadeAlt,"
            Insert = Insert & "ChaveAlteracao)"
            Insert = Insert & " VALUES ("
            ' A date that is empty or only spaces is stored as NULL. Any other value goes through
            ' the @ marker.
            If Trim(mDataGeracao) = "" Then
                Insert = Insert & "NULL,"
            Else
                Insert = Insert & "@" & mDataGeracao & ","
            End If
            Insert = Insert & "$[" & mHoraGeracao & "],"
            Insert = Insert & "$[" & mCodEmpresa & "],"
            ' The % marker precedes numeric fields converted with CStr, and $[ ] wraps text
            ' fields. The translator needs the right marker for each value kind.
            Insert = Insert & "%" & CStr(mNroFilial) & ","
            Insert = Insert & "%" & CStr(mCodRubrica) & ","
            Insert = Insert & "$[" & mOperacao & "],"
            Insert = Insert & "$[" & mIndExportacao & "],"
            Insert = Insert & "$[" & mExportado & "],"
            Insert = Insert & "$[" & mEvento & "],"
            Insert = Insert & "$[" & mversao & "],"
            Insert = Insert & "$[" & midEvento & "],"
            Insert = Insert & "%" & CStr(mtpAmb) & ","
            Insert = Insert & "%" & CStr(mprocEmi) & ","
            Insert = Insert & "$[" & mverProc & "],"
            Insert = Insert & "%" & CStr(mtpInscricao) & ","
            Insert = Insert & "$[" & mnrInscricao & "],"
            Insert = Insert & "$[" & mdtIniValidade & "],"
            Insert = Insert & "$[" & mdtFimValidade & "],"
            Insert = Insert & "$[" & mideTabRubr & "],"
            Insert = Insert & "$[" & mdescRubrica & "],"
            Insert = Insert & "%" & CStr(mnatRubrica) & ","
            Insert = Insert & "$[" & mindProvDesc & "],"
            Insert = Insert & "%" & CStr(mcodIncidCP) & ","
            Insert = Insert & "%" & CStr(mcodIncidIRRF) & ","
            Insert = Insert & "%" & CStr(mcodIncidFGTS) & ","
            Insert = Insert & "%" & CStr(mcodIncidSIND) & ","
            Insert = Insert & "$[" & mrepDSR & "],"
            Insert = Insert & "$[" & mrepDecTerceiro & "],"
            Insert = Insert & "$[" & mrepFerias & "],"
            Insert = Insert & "$[" & mrepRescisao & "],"
            Insert = Insert & "$[" & mobservacao & "],"
            Insert = Insert & "$[" & mtpProcessoCP0 & "],"
            Insert = Insert & "$[" & mnrProcessoCP0 & "],"
            Insert = Insert & "$[" & mcodSuspCP0 & "],"
            Insert = Insert & "%" & CStr(mextDecisaoCP0) & ","
            Insert = Insert & "$[" & mtpProcessoCP1 & "],"
            Insert = Insert & "$[" & mnrProcessoCP1 & "],"
            Insert = Insert & "$[" & mcodSuspCP1 & "],"
            Insert = Insert & "%" & CStr(mextDecisaoCP1) & ","
            Insert = Insert & "$[" & mtpProcessoCP2 & "],"
            Insert = Insert & "$[" & mnrProcessoCP2 & "],"
            Insert = Insert & "$[" & mcodSuspCP2 & "],"
            Insert = Insert & "%" & CStr(mextDecisaoCP2) & ","
            Insert = Insert & "$[" & mtpProcessoCP3 & "],"
            Insert = Insert & "$[" & mnrProcessoCP3 & "],"
            Insert = Insert & "$[" & mcodSuspCP3 & "],"
            Insert = Insert & "%" & CStr(mextDecisaoCP3) & ","
            Insert = Insert & "$[" & mtpProcessoCP4 & "],"
            Insert = Insert & "$[" & mnrProcessoCP4 & "],"
            Insert = Insert & "$[" & mcodSuspCP4 & "],"
            Insert = Insert & "%" & CStr(mextDecisaoCP4) & ","
            Insert = Insert & "$[" & mtpProcessoCP5 & "],"
            Insert = Insert & "$[" & mnrProcessoCP5 & "],"
            Insert = Insert & "$[" & mcodSuspCP5 & "],"
            Insert = Insert & "%" & CStr(mextDecisaoCP5) & ","
            Insert = Insert & "$[" & mtpProcessoCP6 & "],"
            Insert = Insert & "$[" & mnrProcessoCP6 & "],"
            Insert = Insert & "$[" & mcodSuspCP6 & "],"
            Insert = Insert & "%" & CStr(mextDecisaoCP6) & ","
            Insert = Insert & "$[" & mtpProcessoCP7 & "],"
            Insert = Insert & "$[" & mnrProcessoCP7 & "],"
            Insert = Insert & "$[" & mcodSuspCP7 & "],"
            Insert = Insert & "%" & CStr(mextDecisaoCP7) & ","
            ' This must give the same answer as the column-list test above. Otherwise the VALUES
            ' list would have 32 entries more or fewer than the columns.
            If oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") Then
                Insert = Insert & "$[" & mtpProcessoCP8 & "],"
                Insert = Insert & "$[" & mnrProcessoCP8 & "],"
                Insert = Insert & "$[" & mcodSuspCP8 & "],"
                Insert = Insert & "%" & CStr(mextDecisaoCP8) & ","
                Insert = Insert & "$[" & mtpProcessoCP9 & "],"
                Insert = Insert & "$[" & mnrProcessoCP9 & "],"
                Insert = Insert & "$[" & mcodSuspCP9 & "],"
                Insert = Insert & "%" & CStr(mextDecisaoCP9) & ","
                Insert = Insert & "$[" & mtpProcessoCP10 & "],"
                Insert = Insert & "$[" & mnrProcessoCP10 & "],"
                Insert = Insert & "$[" & mcodSuspCP10 & "],"
                Insert = Insert & "%" & CStr(mextDecisaoCP10) & ","
                Insert = Insert & "$[" & mtpProcessoCP11 & "],"
                Insert = Insert & "$[" & mnrProcessoCP11 & "],"
                Insert = Insert & "$[" & mcodSuspCP11 & "],"
                Insert = Insert & "%" & CStr(mextDecisaoCP11) & ","
                Insert = Insert & "$[" & mtpProcessoCP12 & "],"
                Insert = Insert & "$[" & mnrProcessoCP12 & "],"
                Insert = Insert & "$[" & mcodSuspCP12 & "],"
                Insert = Insert & "%" & CStr(mextDecisaoCP12) & ","
                Insert = Insert & "$[" & mtpProcessoCP13 & "],"
                Insert = Insert & "$[" & mnrProcessoCP13 & "],"
                Insert = Insert & "$[" & mcodSuspCP13 & "],"
                Insert = Insert & "%" & CStr(mextDecisaoCP13) & ","
                Insert = Insert & "$[" & mtpProcessoCP14 & "],"
                Insert = Insert & "$[" & mnrProcessoCP14 & "],"
                Insert = Insert & "$[" & mcodSuspCP14 & "],"
                Insert = Insert & "%" & CStr(mextDecisaoCP14) & ","
                Insert = Insert & "$[" & mtpProcessoCP15 & "],"
                Insert = Insert & "$[" & mnrProcessoCP15 & "],"
                Insert = Insert & "$[" & mcodSuspCP15 & "],"
                Insert = Insert & "%" & CStr(mextDecisaoCP15) & ","
            End If
            Insert = Insert & "$[" & mnrProcessoIRRF0 & "],"
            Insert = Insert & "$[" & mcodSuspIRRF0 & "],"
            Insert = Insert & "$[" & mnrProcessoIRRF1 & "],"
            Insert = Insert & "$[" & mcodSuspIRRF1 & "],"
            Insert = Insert & "$[" & mnrProcessoIRRF2 & "],"
            Insert = Insert & "$[" & mcodSuspIRRF2 & "],"
            Insert = Insert & "$[" & mnrProcessoIRRF3 & "],"
            Insert = Insert & "$[" & mcodSuspIRRF3 & "],"
            Insert = Insert & "$[" & mnrProcessoIRRF4 & "],"
            Insert = Insert & "$[" & mcodSuspIRRF4 & "],"
            Insert = Insert & "$[" & mnrProcessoIRRF5 & "],"
            Insert = Insert & "$[" & mcodSuspIRRF5 & "],"
            Insert = Insert & "$[" & mnrProcessoIRRF6 & "],"
            Insert = Insert & "$[" & mcodSuspIRRF6 & "],"
            Insert = Insert & "$[" & mnrProcessoIRRF7 & "],"
            Insert = Insert & "$[" & mcodSuspIRRF7 & "],"
            Insert = Insert & "$[" & mnrProcessoIRRF8 & "],"
            Insert = Insert & "$[" & mcodSuspIRRF8 & "],"
            Insert = Insert & "$[" & mnrProcessoIRRF9 & "],"
            Insert = Insert & "$[" & mcodSuspIRRF9 & "],"
            Insert = Insert & "$[" & mnrProcessoFGTS0 & "],"
            Insert = Insert & "$[" & mcodSuspFGTS0 & "],"
            Insert = Insert & "$[" & mnrProcessoFGTS1 & "],"
            Insert = Insert & "$[" & mcodSuspFGTS1 & "],"
            Insert = Insert & "$[" & mnrProcessoFGTS2 & "],"
            Insert = Insert & "$[" & mcodSuspFGTS2 & "],"
            Insert = Insert & "$[" & mnrProcessoFGTS3 & "],"
            Insert = Insert & "$[" & mcodSuspFGTS3 & "],"
            Insert = Insert & "$[" & mnrProcessoFGTS4 & "],"
            Insert = Insert & "$[" & mcodSuspFGTS4 & "],"
            Insert = Insert & "$[" & mnrProcessoFGTS5 & "],"
            Insert = Insert & "$[" & mcodSuspFGTS5 & "],"
            Insert = Insert & "$[" & mnrProcessoFGTS6 & "],"
            Insert = Insert & "$[" & mcodSuspFGTS6 & "],"
            Insert = Insert & "$[" & mnrProcessoFGTS7 & "],"
            Insert = Insert & "$[" & mcodSuspFGTS7 & "],"
            Insert = Insert & "$[" & mnrProcessoFGTS8 & "],"
            Insert = Insert & "$[" & mcodSuspFGTS8 & "],"
            Insert = Insert & "$[" & mnrProcessoFGTS9 & "],"
            Insert = Insert & "$[" & mcodSuspFGTS9 & "],"
            Insert = Insert & "$[" & mnrProcessoSIND0 & "],"
            Insert = Insert & "$[" & mcodSuspSIND0 & "],"
            Insert = Insert & "$[" & mnrProcessoSIND1 & "],"
            Insert = Insert & "$[" & mcodSuspSIND1 & "],"
            Insert = Insert & "$[" & mnrProcessoSIND2 & "],"
            Insert = Insert & "$[" & mcodSuspSIND2 & "],"
            Insert = Insert & "$[" & mnrProcessoSIND3 & "],"
            Insert = Insert & "$[" & mcodSuspSIND3 & "],"
            Insert = Insert & "$[" & mnrProcessoSIND4 & "],"
            Insert = Insert & "$[" & mcodSuspSIND4 & "],"
            Insert = Insert & "$[" & mnrProcessoSIND5 & "],"
            Insert = Insert & "$[" & mcodSuspSIND5 & "],"
            Insert = Insert & "$[" & mnrProcessoSIND6 & "],"
            Insert = Insert & "$[" & mcodSuspSIND6 & "],"
            Insert = Insert & "$[" & mnrProcessoSIND7 & "],"
            Insert = Insert & "$[" & mcodSuspSIND7 & "],"
            Insert = Insert & "$[" & mnrProcessoSIND8 & "],"
            Insert = Insert & "$[" & mcodSuspSIND8 & "],"
            Insert = Insert & "$[" & mnrProcessoSIND9 & "],"
            Insert = Insert & "$[" & mcodSuspSIND9 & "],"
            Insert = Insert & "$[" & mnroRecibo & "],"
            Insert = Insert & "$[" & mdtIniNovaValidadeAlt & "],"
            Insert = Insert & "$[" & mdtFimNovaValidadeAlt & "],"
            Insert = Insert & "$[" & mChaveAlteracao & "])"
        End If

        'Verifica o tipo do banco de dados
        If mTipoBanco <> cCR_ORACLE And mTipoBanco <> cCR_SQLSERVER Then

            With oSQL

                'Traduz o comando SQL
                If Not .CR_Traduz(Insert, False) Then
                    oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
                    mRetorno = cCR_ERRO
                    Exit Sub
                End If

                'Executa a instrucao SQL
                mCnx.Execute(.CR_SQLGerado)
            End With

            mRetorno = cCR_OK
        Else
            ' Oracle and SQL Server collect translated inserts in SqlDr. If translation fails, the
            ' call returns cCR_ERRO without touching the buffer or the counter, so the batch is
            ' left as it was.
            With oSQL

                'Traduz o comando SQL
                If Not .CR_Traduz(Insert, False) Then
                    oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
                    mRetorno = cCR_ERRO
                    Exit Sub
                Else
                    'Armazena bind na linha de comando oracle
                    SqlDr = SqlDr & .CR_SQLGerado
                End If
            End With
            ' Counts the inserts in the buffer. Example: with 45 saves, the batch runs on the 20th
            ' and 40th saves, and the last 5 stay in SqlDr until a pModo 9 call.
            mControleQuebra = mControleQuebra + 1
            If mControleQuebra < 20 Then
                ' Each insert ends with a semicolon so the buffer holds separate statements.
                SqlDr = SqlDr & ";"
                mRetorno = cCR_OK
            Else
                SqlDr = SqlDr & ";"
                If mTipoBanco = cCR_ORACLE Then
                    SqlDr = SqlDr & "End;"
                End If
                ' The counter is still 20 while this Execute runs. The error handler relies on
                ' that to recognise a failed batch and repeat it with Resume.
                mCnx.Execute(SqlDr)
                SqlDr = ""
                If mTipoBanco = cCR_ORACLE Then
                    SqlDr = "Begin "
                End If
                ' The counter is reset only after the batch succeeds. A failed Execute therefore
                ' leaves it at 20 for the handler to see.
                mControleQuebra = 0
                mRetorno = cCR_OK
            End If
        End If

' Exit target for the non-retry case, so the routine leaves with cCR_ERRO already set.
Sair:
        Exit Sub

TrataErro:

        ' A result of 4 from the error display retries the failed batch execute, or otherwise
        ' resumes at Reinicia and runs the whole save again; any other result sets cCR_ERRO
        ' and leaves through Sair.
        Select Case oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0)
            Case 4
                ' The counter can only be 20 between its increment and its reset around the batch
                ' Execute, so this test singles out that statement. With pModo 9, the statement
                ' that runs there is the flush Execute. Any other error rebuilds the insert from
                ' Reinicia.
                If pModo = 9 Or mControleQuebra >= 20 Then
                    Resume
                End If
                Resume Reinicia
            Case Else
                mRetorno = cCR_ERRO
                Resume Sair
        End Select

    End Sub

End Class
