' Maps rows of the ESO_S1200_REMUN table to properties and reads, inserts, updates and deletes
' those rows through an ADODB connection supplied by the caller. A row is identified by
' DataGeracao, HoraGeracao, CodEmpresa, Competencia and cpfTrab. Every statement is built as text
' in the $[...], % and @ markup, passed to oSQL.CR_Traduz, and the resulting CR_SQLGerado is run
' on mCnx; failures are shown through oErr.CR_ExibeErros. A caller sets BDConexao and BDClasse and
' fills the key properties. To read, it calls MontaSet and then LeProximo until Retorno is no
' longer 0; to write, it calls BuscaChave and then Salva. Sub methods report through Retorno: 0
' for success, 1 when there is no row to read, 2 on error.
Option Strict Off
Option Explicit On

Imports VBLibrary

Friend Class o77EsoS1200Rem
    Implements System.IDisposable

    Private Const ctObj As String = "o77EsoS1200Rem"

    ''' <summary>
    ''' Both flags are set by BuscaChave. mBuscaChave records that a lookup query ran to the end,
    ''' and mChaveExiste records whether it found the row. Salva refuses to run while mBuscaChave is
    ''' False and uses mChaveExiste to choose between INSERT and UPDATE. Salva does not reset either
    ''' flag, so a second Salva call reuses the earlier lookup result.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    Private mBuscaChave As Boolean = False

    ''' <summary>
    ''' Holds the reference handed in through BDConexao. Class_Terminate_VB6 only releases this
    ''' reference; it never calls Close on the connection.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Working recordset that MontaSet opens and LeProximo advances. sMoveDados copies its current
    ''' row into the private fields behind the properties.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing

    ''' <summary>
    ''' Result code exposed by Retorno: 0 for success, 1 when there is no row (empty result or past
    ''' the last row), 2 for an error. Exclui, ExcluiVinc and the error paths set 2, so any early
    ''' exit reports failure.
    ''' </summary>
    Private mRetorno As Short

    ''' <summary>
    ''' First key part, used as a date. It is written after the @ marker in every WHERE clause, and
    ''' Salva's INSERT stores it as NULL when it is blank. sMoveDados fills it with CStr of the
    ''' column value, so it holds whatever text the provider renders for that value.
    ''' </summary>
    Private mDataGeracao As String
    Public Property DataGeracao() As String
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As String)
            mDataGeracao = Value
        End Set
    End Property

    Private mHoraGeracao As String
    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Key part that every query and both delete routines filter on.
    ''' </summary>
    Private mCodEmpresa As String
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    ''' <summary>
    ''' Integer key part written after %. sMoveDados assigns the column value directly, and Option
    ''' Strict Off lets the runtime convert it.
    ''' </summary>
    Private mCompetencia As Integer
    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

    ''' <summary>
    ''' NroFilial is not part of the key used by BuscaChave, by Salva's UPDATE WHERE or by the
    ''' deletes. MontaSet filters and orders by it, so it must be set before MontaSet, and Salva's
    ''' UPDATE overwrites it.
    ''' </summary>
    Private mNroFilial As Short
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    ''' <summary>
    ''' Last key part. When it is empty, Exclui removes every unexported worker of the generation.
    ''' MontaSet only filters on it while TotalSet is False.
    ''' </summary>
    Private mcpfTrab As String
    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
        End Set
    End Property

    Private mnisTrab As String
    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String)
            mnisTrab = Value
        End Set
    End Property

    Private mCodPessoa As Integer
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

    Private mChvIdentificacao As String
    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mChvIdentificacao
        End Get
        Set(ByVal Value As String)
            mChvIdentificacao = Value
        End Set
    End Property

    Private mmatricula As String
    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property

    Private mESTipoCategoria As Short
    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal Value As Short)
            mESTipoCategoria = Value
        End Set
    End Property

    Private mESTipoVinculo As Short
    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal Value As Short)
            mESTipoVinculo = Value
        End Set
    End Property

    Private mIndExportacao As String
    Public Property IndExportacao() As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property

    ''' <summary>
    ''' Export status as text. Rows holding 'S' or 'E' count as sent: VerifExistenciaRecAnterior
    ''' looks only at those rows, and both delete routines skip them. A Null or any other value
    ''' counts as not yet sent.
    ''' </summary>
    Private mExportado As String
    Public Property Exportado() As String
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property

    Private mEvento As String
    Public Property Evento() As String
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' MontaSet narrows its query to this value only when the shared gAbrirSomenteEvento flag is
    ''' set and this value is not empty.
    ''' </summary>
    Private midEvento As String
    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    Private mindRetificacao As Short
    Public Property indRetificacao() As Short
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property

    'Vínculo Empregador Anterior
    Private mcnpjEmpregadorAnterior As String
    ''' <summary>
    ''' The previous-employer properties are stored in columns with different names: cnpjEmpregAnt,
    ''' dtAdm, matricAnt and obsInfoCompl. Salva and sMoveDados both follow that mapping.
    ''' </summary>
    Public Property cnpjEmpregadorAnterior() As String
        Get
            cnpjEmpregadorAnterior = mcnpjEmpregadorAnterior
        End Get
        Set(ByVal Value As String)
            mcnpjEmpregadorAnterior = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared as Object so it can hold either the raw dtAdm value from the recordset or "" when
    ''' that column is Null. Salva's INSERT writes NULL when Trim of it is blank and otherwise
    ''' writes it after @. Salva's UPDATE writes NULL whenever VB6Methods.IsDate6 rejects it, so a
    ''' non-blank value that is not a date is stored on insert but becomes NULL on update.
    ''' </summary>
    Private mdtInicioVinculoEmprAnterior As Object
    Public Property dtInicioVinculoEmprAnterior() As Object
        Get
            dtInicioVinculoEmprAnterior = mdtInicioVinculoEmprAnterior
        End Get
        Set(ByVal Value As Object)
            mdtInicioVinculoEmprAnterior = Value
        End Set
    End Property

    Private mmatriculaEmpregadorAnterior As String
    Public Property matriculaEmpregadorAnterior() As String
        Get
            matriculaEmpregadorAnterior = mmatriculaEmpregadorAnterior
        End Get
        Set(ByVal Value As String)
            mmatriculaEmpregadorAnterior = Value
        End Set
    End Property

    Private mobservacaoEmprAnterior As String
    Public Property observacaoEmprAnterior() As String
        Get
            observacaoEmprAnterior = mobservacaoEmprAnterior
        End Get
        Set(ByVal Value As String)
            mobservacaoEmprAnterior = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored in column infQtdDiasTrabInterm.
    ''' </summary>
    Private mqtdDiasInterm As Short
    Public Property qtdDiasInterm() As Short
        Get
            qtdDiasInterm = mqtdDiasInterm
        End Get
        Set(ByVal Value As Short)
            mqtdDiasInterm = Value
        End Set
    End Property

    'Checa se já existe recibo de reteorno para esta competencia
    Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
        ' Finds the newest exported row for the same company, competencia and worker in the
        ' current environment. It returns True only when that newest row has Exportado = 'S', and
        ' in that case places its nrReciboRetorno in the ByRef argument.
        On Error GoTo TrataErro

        Dim sSQL As String = ""
        Dim RdoAux As ADODB.Recordset = Nothing
        Dim oSqlLocal As CRSql80.CRSql = Nothing

        ' Both guards return the default False and leave pnrReciboRetorno exactly as the caller
        ' passed it. The argument is cleared only after these guards pass.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
            Exit Function
        End If

        pnrReciboRetorno = ""
        VerifExistenciaRecAnterior = False

        sSQL = "SELECT * FROM ESO_S1200_REMUN"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        ' The query does not use DataGeracao or HoraGeracao, so rows from every generation for
        ' this worker and competencia are candidates.
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        ' Rows marked 'E' are fetched as well, so a newer 'E' row hides an older 'S' row. Example:
        ' if the latest generation holds 'E' and an earlier one holds 'S', the first row read is
        ' the 'E' row, and the function returns False with an empty receipt.
        sSQL = sSQL & " AND (Exportado = $[S] OR Exportado = $[E])"
        sSQL = sSQL & " AND nrReciboRetorno Is not Null"
        ' The $[@@] exclusion is added for every mTipoBanco value except 1.
        If mTipoBanco <> 1 Then
            sSQL = sSQL & " AND nrReciboRetorno <> $[@@] "
        End If
        ' The environment filter uses the shared CR77LibWS_eSocial.gTipoAmbAtualeSocial value, not
        ' this object's tpAmb property.
        sSQL = sSQL & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial

        ' Descending order puts the latest generation first. HoraGeracao breaks ties within the
        ' same DataGeracao, and nrReciboRetorno breaks any remaining tie. Only this first row is
        ' examined below.
        sSQL = sSQL & " Order By DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

        ' oSQL is copied into a local reference. Setting oSqlLocal to Nothing afterwards only
        ' drops that local reference, and the same pattern repeats in every method.
        oSqlLocal = oSQL
        ' When CR_Traduz returns False, the error message shows CR_MsgErro together with the
        ' generated text. Control then jumps to Saída with the result still False.
        If oSqlLocal.CR_Traduz(sSQL, False) Then
            RdoAux = mCnx.Execute(oSqlLocal.CR_SQLGerado, , 0)
        Else
            Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior")
            GoTo Saída
        End If
        oSqlLocal = Nothing

        If Not RdoAux.EOF Then
            If RdoAux.Fields("Exportado").Value = "S" Then
                ' Concatenating with "" turns a Null field value into an empty string.
                pnrReciboRetorno = "" & RdoAux.Fields("nrReciboRetorno").Value

                VerifExistenciaRecAnterior = True
            End If
        End If

Saída:
        ' Saída is reached on success, after a translation failure (with RdoAux still Nothing)
        ' and, through Resume, after a runtime error.
        FechaRecordset(RdoAux)
        RdoAux = Nothing
        Exit Function

TrataErro:
        ' Resume Saída clears the error and closes the recordset, so the caller only sees False.
        Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: VerifExistenciaRecAnteerior")
        VerifExistenciaRecAnterior = False
        Resume Saída
    End Function

    Private mnrRecibo As String
    Public Property nrRecibo() As String
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property

    ''' <summary>
    ''' Deletes every unexported ESO_S1200_REMUN row for the company, competencia and worker in the
    ''' current environment, across all generations. It also deletes the rows sharing each one's
    ''' five-column key in the eight related ESO_S1200_REMUN_* tables. Unlike the lookup methods, it
    ''' does not check mCnx or BDClasse first, so a missing connection ends in the error handler.
    ''' </summary>
    Public Sub ExcluiVinc()
        On Error GoTo TrataErro
        ' Retorno starts at 2 so that any exit before the loop finishes reports failure. Only a
        ' complete pass reaches mRetorno = 0.
        mRetorno = 2

        Dim sSQL As String = ""
        Dim rdoLocal As ADODB.Recordset = Nothing
        Dim oSqlLocal As CRSql80.CRSql = Nothing

        '*********************************
        '******APAGA REGISTROS FILHOS*****
        '*********************************

        sSQL = "SELECT * FROM ESO_S1200_REMUN"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        ' Null is tested separately because a comparison with Null is never true in SQL. Without
        ' this test, rows with no export status would not be selected and would survive the
        ' deletion.
        sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        sSQL = sSQL & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial

        oSqlLocal = oSQL
        ' If the SELECT cannot be translated, nothing is deleted and Retorno stays 2.
        If oSqlLocal.CR_Traduz(sSQL, False) Then
            rdoLocal = mCnx.Execute(oSqlLocal.CR_SQLGerado, , 0)
        Else
            Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
            GoTo Saída
        End If
        oSqlLocal = Nothing

        ' Each selected row supplies its own DataGeracao and HoraGeracao, so one call clears every
        ' unexported generation of the worker. Example: two unexported generations plus one marked
        ' 'S' give two passes, and the exported generation and its related rows are left in place.
        While Not rdoLocal.EOF

            ' The parent row is deleted first, and the related-table deletes that follow still
            ' read their key from rdoLocal's current row. No transaction is opened here, so if a
            ' later statement fails, the deletes already executed stay done and Retorno is 2.
            sSQL = "DELETE FROM ESO_S1200_REMUN"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            ' A translation failure partway through a row jumps to Saída. By then the parent row
            ' and the tables handled earlier for that row are already deleted, and later rows are
            ' not visited.
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_OUTR_REM_MV
            sSQL = "DELETE FROM ESO_S1200_REMUN_OUTR_REM_MV"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_PROC_JUDICIAL
            sSQL = "DELETE FROM ESO_S1200_REMUN_PROC_JUDICIAL"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_REC
            sSQL = "DELETE FROM ESO_S1200_REMUN_REC"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            're_Items
            '            * ESO_S1200_REMUN_REC_ITENS
            '            * ESO_S1200_REMUN_REC_ITENS_PA
            '            * ESO_S1200_REMUN_REC_PA
            '            * ESO_S1200_REMUN_REC_PLSAUOP
            '            * ESO_S1200_REMUN_REC_PLSAUOPDP

            'ESO_S1200_REMUN_REC_ITENS
            sSQL = "DELETE FROM ESO_S1200_REMUN_REC_ITENS"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_REC_ITENS_PA
            sSQL = "DELETE FROM ESO_S1200_REMUN_REC_ITENS_PA"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_REC_PA
            sSQL = "DELETE FROM ESO_S1200_REMUN_REC_PA"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_REC_PLSAUOP
            sSQL = "DELETE FROM ESO_S1200_REMUN_REC_PLSAUOP"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_REC_PLSAUOPDP
            sSQL = "DELETE FROM ESO_S1200_REMUN_REC_PLSAUOPDP"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            ' MoveNext is the only place the loop advances; a GoTo Saída leaves the remaining rows
            ' untouched.
            rdoLocal.MoveNext()

        End While

        ' Reached only after every selected row and all of its related tables were processed.
        mRetorno = 0

Saída:
        FechaRecordset(rdoLocal)
        Exit Sub

TrataErro:
        ' The handler closes the recordset itself and then falls through to End Sub instead of
        ' resuming at Saída.
        Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: ExcluiVinc")
        mRetorno = 2
        FechaRecordset(rdoLocal)

    End Sub


    ''' <summary>
    ''' Deletes the unexported rows of one generation, selected by DataGeracao, HoraGeracao,
    ''' CodEmpresa and Competencia, together with their rows in the same eight related tables. No
    ''' environment (tpAmb) filter is applied here, unlike ExcluiVinc. Retorno starts at 2 and
    ''' becomes 0 only after the loop completes.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo TrataErro
        mRetorno = 2

        Dim sSQL As String = ""
        Dim rdoLocal As ADODB.Recordset = Nothing
        Dim oSqlLocal As CRSql80.CRSql = Nothing

        '*********************************
        '******APAGA REGISTROS FILHOS*****
        '*********************************

        sSQL = "SELECT * FROM ESO_S1200_REMUN"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"

        ' With cpfTrab empty, the cpfTrab filter is dropped and every unexported worker of the
        ' generation is deleted. Example: three such workers give three loop passes. With cpfTrab
        ' set, only that worker's rows are selected.
        If mcpfTrab <> "" Then
            sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        End If

        oSqlLocal = oSQL
        If oSqlLocal.CR_Traduz(sSQL, False) Then
            rdoLocal = mCnx.Execute(oSqlLocal.CR_SQLGerado, , 0)
        Else
            Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
            GoTo Saída
        End If
        oSqlLocal = Nothing

        ' Each pass runs the same per-row deletion as ExcluiVinc: the parent row first, then the
        ' eight related tables, each keyed by the values of the current row.
        While Not rdoLocal.EOF

            sSQL = "DELETE FROM ESO_S1200_REMUN"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_OUTR_REM_MV
            sSQL = "DELETE FROM ESO_S1200_REMUN_OUTR_REM_MV"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_PROC_JUDICIAL
            sSQL = "DELETE FROM ESO_S1200_REMUN_PROC_JUDICIAL"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_REC
            sSQL = "DELETE FROM ESO_S1200_REMUN_REC"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            're_Items
            '            * ESO_S1200_REMUN_REC_ITENS
            '            * ESO_S1200_REMUN_REC_ITENS_PA
            '            * ESO_S1200_REMUN_REC_PA
            '            * ESO_S1200_REMUN_REC_PLSAUOP
            '            * ESO_S1200_REMUN_REC_PLSAUOPDP

            'ESO_S1200_REMUN_REC_ITENS
            sSQL = "DELETE FROM ESO_S1200_REMUN_REC_ITENS"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_REC_ITENS_PA
            sSQL = "DELETE FROM ESO_S1200_REMUN_REC_ITENS_PA"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_REC_PA
            sSQL = "DELETE FROM ESO_S1200_REMUN_REC_PA"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_REC_PLSAUOP
            sSQL = "DELETE FROM ESO_S1200_REMUN_REC_PLSAUOP"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            'ESO_S1200_REMUN_REC_PLSAUOPDP
            sSQL = "DELETE FROM ESO_S1200_REMUN_REC_PLSAUOPDP"
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & rdoLocal.Fields("DataGeracao").Value
            sSQL = sSQL & " AND HoraGeracao =$[" & rdoLocal.Fields("HoraGeracao").Value & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & rdoLocal.Fields("CodEmpresa").Value & "]"
            sSQL = sSQL & " AND Competencia = %" & rdoLocal.Fields("Competencia").Value
            sSQL = sSQL & " AND cpfTrab =$[" & rdoLocal.Fields("cpfTrab").Value & "]"

            oSqlLocal = oSQL
            If oSqlLocal.CR_Traduz(sSQL, False) Then
                mCnx.Execute(oSqlLocal.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: ExcluiVinc")
                GoTo Saída
            End If
            oSqlLocal = Nothing

            rdoLocal.MoveNext()

        End While

        ' Set only when the whole loop ran without a translation failure or runtime error.
        mRetorno = 0

Saída:
        FechaRecordset(rdoLocal)
        Exit Sub

TrataErro:
        ' As in ExcluiVinc, this handler closes the recordset and falls through to End Sub with
        ' Retorno 2.
        Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: ExcluiVinc")
        mRetorno = 2
        FechaRecordset(rdoLocal)

    End Sub

    Private mindApuracao As Short
    Public Property indApuracao() As Short
        Get
            indApuracao = mindApuracao
        End Get
        Set(ByVal Value As Short)
            mindApuracao = Value
        End Set
    End Property

    Private mperApuracao As String
    Public Property perApuracao() As String
        Get
            perApuracao = mperApuracao
        End Get
        Set(ByVal Value As String)
            mperApuracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Salva stores this value with the row. VerifExistenciaRecAnterior and ExcluiVinc filter on
    ''' the shared gTipoAmbAtualeSocial value instead of this property.
    ''' </summary>
    Private mtpAmb As Short
    Public Property tpAmb() As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property

    Private mprocEmi As Short
    Public Property procEmi() As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property

    Private mverProc As String
    Public Property verProc() As String
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property

    Private mtpInscricao As Short
    Public Property tpInscricao() As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property

    Private mnrInscricao As String
    Public Property nrInscricao() As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property

    Private mnomeTrab As String
    Public Property nomeTrab() As String
        Get
            nomeTrab = mnomeTrab
        End Get
        Set(ByVal Value As String)
            mnomeTrab = Value
        End Set
    End Property

    Private mindMV As Short
    Public Property indMV() As Short
        Get
            indMV = mindMV
        End Get
        Set(ByVal Value As Short)
            mindMV = Value
        End Set
    End Property

    Private minfComplNmTrab As String
    Public Property infComplNmTrab() As String
        Get
            infComplNmTrab = minfComplNmTrab
        End Get
        Set(ByVal Value As String)
            minfComplNmTrab = Value
        End Set
    End Property

    Private minfComplDtNascto As String
    Public Property infComplDtNascto() As String
        Get
            infComplDtNascto = minfComplDtNascto
        End Get
        Set(ByVal Value As String)
            minfComplDtNascto = Value
        End Set
    End Property

    Private minfComplCodCBO As String
    Public Property infComplCodCBO() As String
        Get
            infComplCodCBO = minfComplCodCBO
        End Get
        Set(ByVal Value As String)
            minfComplCodCBO = Value
        End Set
    End Property

    Private minfComplNatAtividade As Short
    Public Property infComplNatAtividade() As Short
        Get
            infComplNatAtividade = minfComplNatAtividade
        End Get
        Set(ByVal Value As Short)
            minfComplNatAtividade = Value
        End Set
    End Property

    Private minfComplQtdDiasTrab As Short
    Public Property infComplQtdDiasTrab() As Short
        Get
            infComplQtdDiasTrab = minfComplQtdDiasTrab
        End Get
        Set(ByVal Value As Short)
            minfComplQtdDiasTrab = Value
        End Set
    End Property

    Private mnrReciboRetorno As String
    Public Property nrReciboRetorno() As String
        Get
            nrReciboRetorno = mnrReciboRetorno
        End Get
        Set(ByVal Value As String)
            mnrReciboRetorno = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the connection also sets mTotalSet to True. As a result, MontaSet returns every
    ''' worker of the generation unless TotalSet is written as False after BDConexao.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True
        End Set
    End Property
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' When False, MontaSet reads one worker by filtering on cpfTrab. When True, MontaSet reads all
    ''' workers of the generation, ordered by NroFilial and nomeTrab. The field starts False, but
    ''' BDConexao sets it to True.
    ''' </summary>
    Private mTotalSet As Boolean
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' -1 means BDClasse was never written. MontaSet, BuscaChave and VerifExistenciaRecAnterior
    ''' refuse to run in that state, and VerifExistenciaRecAnterior builds a different query when
    ''' the value is 1.
    ''' </summary>
    Private mTipoBanco As Short = -1
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    Private mOrdemSet As Short
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens the working recordset for one generation and branch, then loads its first row into the
    ''' properties; later rows come from LeProximo. Retorno becomes 1 when nothing matches and 2 on
    ''' failure. Otherwise sMoveDados sets Retorno.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo TrataErro

        Dim sSQL As String = ""

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any recordset left from an earlier MontaSet is closed before the new query, so one
        ' object reads only one set at a time.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        sSQL = "SELECT * FROM ESO_S1200_REMUN"

        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND NroFilial = %" & mNroFilial

        ' gAbrirSomenteEvento is shared across objects and is used once. It is reset to False the
        ' first time it narrows a query, so only the next MontaSet with a non-empty idEvento is
        ' filtered by event. If idEvento is empty, the flag stays set for a later call.
        If CR77LibWS_eSocial.gAbrirSomenteEvento And midEvento <> "" Then
            sSQL = sSQL & " AND Idevento =$[" & midEvento & "]"
            CR77LibWS_eSocial.gAbrirSomenteEvento = False
        End If

        If Not mTotalSet Then
            sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        Else
            ' ORDER BY is added only in the whole-set case; a single-worker read has none.
            sSQL = sSQL & " Order By NroFilial, nomeTrab ASC"
        End If

        Dim oSqlLocal As CRSql80.CRSql

        oSqlLocal = oSQL
        If oSqlLocal.CR_Traduz(sSQL, False) Then
            mDset = mCnx.Execute(oSqlLocal.CR_SQLGerado, , 0)
        Else
            Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: MontaSet")
            mRetorno = 2
            Exit Sub
        End If
        oSqlLocal = Nothing

        ' An empty result leaves every property with its previous value. Only Retorno = 1 tells
        ' the caller that nothing was loaded.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets Retorno to 0 when every column copies without error.
        Call sMoveDados()

        Exit Sub

' The handler does not close mDset; that happens at the next MontaSet or when the object is
' disposed.
TrataErro:
        Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: MontaSet")
        mRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Checks whether a row with the five key properties exists and records the answer for Salva.
    ''' It returns False both when the row is absent and when the check failed. mBuscaChave tells
    ''' these two cases apart, because it becomes True only after a completed query.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo TrataErro

        Dim sSQL As String = ""
        Dim rdoLocal As ADODB.Recordset = Nothing
        Dim oSqlLocal As CRSql80.CRSql = Nothing

        mBuscaChave = False

        BuscaChave = False

        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        sSQL = "SELECT * FROM ESO_S1200_REMUN"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"

        oSqlLocal = oSQL
        If oSqlLocal.CR_Traduz(sSQL, False) Then
            rdoLocal = mCnx.Execute(oSqlLocal.CR_SQLGerado, , 0)
        Else
            Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: BuscaChave")
            GoTo Saída
        End If
        oSqlLocal = Nothing

        If rdoLocal.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Set only after the query ran. The translation-failure and error paths leave it False, so
        ' Salva will refuse to write.
        mBuscaChave = True

Saída:
        FechaRecordset(rdoLocal)
        rdoLocal = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: BuscaChave")
        mBuscaChave = False
        BuscaChave = False
        Resume Saída
    End Function

    ''' <summary>
    ''' Writes the properties to ESO_S1200_REMUN. pModo 1 requests an insert and requires that
    ''' BuscaChave found no row; any other pModo requests an update and requires that the row
    ''' exists. On a mismatch the error is reported and Retorno becomes 2 without touching the
    ''' database.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo TrataErro

        Dim sSQL As String = ""
        ' Holds -1 until the mode check picks 1 for INSERT or 0 for UPDATE. The statement branch
        ' after Refaz reads it.
        Dim bAux As Short = -1
        Dim oSqlLocal As CRSql80.CRSql = Nothing

        ' Example: calling Salva right after setting BDConexao, without calling BuscaChave, stops
        ' here with Retorno 2.
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste Then
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva")
                mRetorno = 2
                Exit Sub
            Else
                bAux = 0
            End If
        Else
            If pModo = 1 Then
                bAux = 1
            Else
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva")
                mRetorno = 2
                Exit Sub
            End If
        End If

' Resume target. The error handler can send control back here to build and run the statement again
' from the current property values.
Refaz:
        If bAux = 1 Then
            ' The column list and the value list must stay in the same order: each value line
            ' below fills the column at the same position, 38 columns in all. Text goes in $[...],
            ' numeric properties follow %, and date values follow @.
            sSQL = "INSERT INTO ESO_S1200_REMUN("
            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "Competencia,"
            sSQL = sSQL & "NroFilial,"
            sSQL = sSQL & "cpfTrab,"
            sSQL = sSQL & "nisTrab,"
            sSQL = sSQL & "CodPessoa,"
            sSQL = sSQL & "chvIdentificacao,"
            sSQL = sSQL & "matricula,"
            sSQL = sSQL & "ESTipoCategoria,"
            sSQL = sSQL & "ESTipoVinculo,"
            sSQL = sSQL & "IndExportacao,"
            sSQL = sSQL & "Exportado,"
            sSQL = sSQL & "Evento,"
            sSQL = sSQL & "idEvento,"
            sSQL = sSQL & "indRetificacao,"
            sSQL = sSQL & "nrRecibo,"
            sSQL = sSQL & "indApuracao,"
            sSQL = sSQL & "perApuracao,"
            sSQL = sSQL & "tpAmb,"
            sSQL = sSQL & "procEmi,"
            sSQL = sSQL & "verProc,"
            sSQL = sSQL & "tpInscricao,"
            sSQL = sSQL & "nrInscricao,"
            sSQL = sSQL & "nomeTrab,"
            sSQL = sSQL & "indMV,"
            sSQL = sSQL & "infComplNmTrab,"
            sSQL = sSQL & "infComplDtNascto,"
            sSQL = sSQL & "infComplCodCBO,"
            sSQL = sSQL & "infComplNatAtividade,"
            sSQL = sSQL & "infComplQtdDiasTrab,"
            sSQL = sSQL & "cnpjEmpregAnt,"
            sSQL = sSQL & "dtAdm,"
            sSQL = sSQL & "matricAnt,"
            sSQL = sSQL & "obsInfoCompl,"
            sSQL = sSQL & "infQtdDiasTrabInterm,"
            sSQL = sSQL & "nrReciboRetorno)"

            sSQL = sSQL & " VALUES ("

            ' A blank DataGeracao is stored as NULL. Trim turns a Nothing string into "", so a
            ' value that was never assigned is also stored as NULL.
            If Trim(mDataGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDataGeracao & ","
            End If

            sSQL = sSQL & "$[" & mHoraGeracao & "],"
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            sSQL = sSQL & "%" & mCompetencia & ","
            sSQL = sSQL & "%" & mNroFilial & ","
            sSQL = sSQL & "$[" & mcpfTrab & "],"
            sSQL = sSQL & "$[" & mnisTrab & "],"
            sSQL = sSQL & "%" & mCodPessoa & ","
            sSQL = sSQL & "$[" & mChvIdentificacao & "],"
            sSQL = sSQL & "$[" & mmatricula & "],"
            sSQL = sSQL & "%" & mESTipoCategoria & ","
            sSQL = sSQL & "%" & mESTipoVinculo & ","
            sSQL = sSQL & "$[" & mIndExportacao & "],"
            sSQL = sSQL & "$[" & mExportado & "],"
            sSQL = sSQL & "$[" & mEvento & "],"
            sSQL = sSQL & "$[" & midEvento & "],"
            sSQL = sSQL & "%" & mindRetificacao & ","
            sSQL = sSQL & "$[" & mnrRecibo & "],"
            sSQL = sSQL & "%" & mindApuracao & ","
            sSQL = sSQL & "$[" & mperApuracao & "],"
            sSQL = sSQL & "%" & mtpAmb & ","
            sSQL = sSQL & "%" & mprocEmi & ","
            sSQL = sSQL & "$[" & mverProc & "],"
            sSQL = sSQL & "%" & mtpInscricao & ","
            sSQL = sSQL & "$[" & mnrInscricao & "],"
            sSQL = sSQL & "$[" & mnomeTrab & "],"
            sSQL = sSQL & "%" & mindMV & ","
            sSQL = sSQL & "$[" & minfComplNmTrab & "],"

            ' Example: "  " becomes NULL. Any other text is written after @ as given, with no date
            ' check on insert.
            If Trim(minfComplDtNascto) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & minfComplDtNascto & ","
            End If

            sSQL = sSQL & "$[" & minfComplCodCBO & "],"
            sSQL = sSQL & "%" & minfComplNatAtividade & ","
            sSQL = sSQL & "%" & minfComplQtdDiasTrab & ","
            sSQL = sSQL & "$[" & mcnpjEmpregadorAnterior & "],"

            If Trim(mdtInicioVinculoEmprAnterior) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtInicioVinculoEmprAnterior & ","
            End If

            sSQL = sSQL & "$[" & mmatriculaEmpregadorAnterior & "],"
            sSQL = sSQL & "$[" & mobservacaoEmprAnterior & "],"
            sSQL = sSQL & "%" & mqtdDiasInterm & ","
            sSQL = sSQL & "$[" & mnrReciboRetorno & "])"
        Else
            ' The five key columns appear only in the WHERE clause and are not changed. NroFilial,
            ' which is outside the key, is overwritten. Every other mapped column is rewritten
            ' from the properties, so properties that were never loaded or set write their
            ' defaults ("" or 0).
            sSQL = "UPDATE ESO_S1200_REMUN SET "

            sSQL = sSQL & "NroFilial = %" & mNroFilial & ","

            sSQL = sSQL & "nisTrab =$[" & mnisTrab & "],"
            sSQL = sSQL & "CodPessoa = %" & mCodPessoa & ","
            sSQL = sSQL & "chvIdentificacao =$[" & mChvIdentificacao & "],"
            sSQL = sSQL & "matricula =$[" & mmatricula & "],"
            sSQL = sSQL & "ESTipoCategoria = %" & mESTipoCategoria & ","
            sSQL = sSQL & "ESTipoVinculo = %" & mESTipoVinculo & ","
            sSQL = sSQL & "IndExportacao =$[" & mIndExportacao & "],"
            sSQL = sSQL & "Exportado =$[" & mExportado & "],"
            sSQL = sSQL & "Evento =$[" & mEvento & "],"
            sSQL = sSQL & "idEvento =$[" & midEvento & "],"
            sSQL = sSQL & "indRetificacao = %" & mindRetificacao & ","
            sSQL = sSQL & "nrRecibo =$[" & mnrRecibo & "],"
            sSQL = sSQL & "indApuracao = %" & mindApuracao & ","
            sSQL = sSQL & "perApuracao =$[" & mperApuracao & "],"
            sSQL = sSQL & "tpAmb = %" & mtpAmb & ","
            sSQL = sSQL & "procEmi = %" & mprocEmi & ","
            sSQL = sSQL & "verProc =$[" & mverProc & "],"
            sSQL = sSQL & "tpInscricao = %" & mtpInscricao & ","
            sSQL = sSQL & "nrInscricao =$[" & mnrInscricao & "],"
            sSQL = sSQL & "nomeTrab =$[" & mnomeTrab & "],"
            sSQL = sSQL & "indMV = %" & mindMV & ","
            sSQL = sSQL & "infComplNmTrab =$[" & minfComplNmTrab & "],"

            ' The update tests with VB6Methods.IsDate6 rather than checking for a blank value, so
            ' any value it rejects is stored as NULL.
            If Not VB6Methods.IsDate6(minfComplDtNascto) Then
                sSQL = sSQL & "infComplDtNascto = NULL,"
            Else
                sSQL = sSQL & "infComplDtNascto = @" & minfComplDtNascto & ","
            End If

            sSQL = sSQL & "infComplCodCBO =$[" & minfComplCodCBO & "],"
            sSQL = sSQL & "infComplNatAtividade = %" & minfComplNatAtividade & ","
            sSQL = sSQL & "infComplQtdDiasTrab = %" & minfComplQtdDiasTrab & ","
            sSQL = sSQL & "cnpjEmpregAnt =$[" & mcnpjEmpregadorAnterior & "],"

            If Not VB6Methods.IsDate6(mdtInicioVinculoEmprAnterior) Then
                sSQL = sSQL & "dtAdm = NULL,"
            Else
                sSQL = sSQL & "dtAdm = @" & mdtInicioVinculoEmprAnterior & ","
            End If

            sSQL = sSQL & "matricAnt =$[" & mmatriculaEmpregadorAnterior & "],"
            sSQL = sSQL & "obsInfoCompl =$[" & mobservacaoEmprAnterior & "],"
            sSQL = sSQL & "infQtdDiasTrabInterm = %" & mqtdDiasInterm & ","
            sSQL = sSQL & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"

            ' This WHERE clause uses the same five values as BuscaChave's lookup, so it updates
            ' every row that lookup would match.
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND Competencia = %" & mCompetencia
            sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"

        End If

        ' The INSERT and UPDATE branches share this execution step, and the number of affected
        ' rows is not checked.
        oSqlLocal = oSQL
        If oSqlLocal.CR_Traduz(sSQL, False) Then
            mCnx.Execute(oSqlLocal.CR_SQLGerado)
        Else
            Call oErr.CR_ExibeErros(1019, oSqlLocal.CR_MsgErro & vbCrLf & oSqlLocal.CR_SQLGerado, 16, "Método: Salva")
            mRetorno = 2
            Exit Sub
        End If
        oSqlLocal = Nothing

        mRetorno = 0

Saída:
        Exit Sub

TrataErro:
        ' The return value of CR_ExibeErros decides what happens next. A return of 4 rebuilds and
        ' reruns the statement from Refaz, and a repeated failure comes back to this handler. Any
        ' other return sets Retorno to 2 and leaves through Saída.
        If oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: Salva") = 4 Then
            Resume Refaz
        End If
        mRetorno = 2
        Resume Saída

    End Sub
    ''' <summary>
    ''' Copies the current mDset row into the fields. Null text columns become "" and Null numeric
    ''' columns become 0. Numbers are narrowed with CShort or CInt, so a value outside the target
    ''' range raises an error and sets Retorno 2. In that case fields copied before the failing
    ''' column keep their new values, and the rest keep their old ones.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo TrataErro

        ' With no recordset or no current row, Retorno becomes 1 and every field is left
        ' unchanged.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        Else
            If mDset.EOF Then
                mRetorno = 1
                Exit Sub
            End If
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = CStr(mDset.Fields("DataGeracao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            ' Assigned without an explicit conversion; Option Strict Off lets the runtime convert
            ' the column value to Integer.
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = CShort(mDset.Fields("NroFilial").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = CStr(mDset.Fields("cpfTrab").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = CStr(mDset.Fields("nisTrab").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = CInt(mDset.Fields("CodPessoa").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mChvIdentificacao = ""
        Else
            mChvIdentificacao = CStr(mDset.Fields("chvIdentificacao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = CStr(mDset.Fields("matricula").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = CShort(mDset.Fields("ESTipoCategoria").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = CShort(mDset.Fields("ESTipoVinculo").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = CStr(mDset.Fields("IndExportacao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = CStr(mDset.Fields("Exportado").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = CStr(mDset.Fields("Evento").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = CStr(mDset.Fields("idEvento").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = CShort(mDset.Fields("indRetificacao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = CStr(mDset.Fields("nrRecibo").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("indApuracao").Value) Then
            mindApuracao = 0
        Else
            mindApuracao = CShort(mDset.Fields("indApuracao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("perApuracao").Value) Then
            mperApuracao = ""
        Else
            mperApuracao = CStr(mDset.Fields("perApuracao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = CShort(mDset.Fields("tpAmb").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = CShort(mDset.Fields("procEmi").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = CStr(mDset.Fields("verProc").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = CShort(mDset.Fields("tpInscricao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = CStr(mDset.Fields("nrInscricao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = CStr(mDset.Fields("nomeTrab").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("indMV").Value) Then
            mindMV = 0
        Else
            mindMV = CShort(mDset.Fields("indMV").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("infComplNmTrab").Value) Then
            minfComplNmTrab = ""
        Else
            minfComplNmTrab = CStr(mDset.Fields("infComplNmTrab").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("infComplDtNascto").Value) Then
            minfComplDtNascto = ""
        Else
            minfComplDtNascto = CStr(mDset.Fields("infComplDtNascto").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("infComplCodCBO").Value) Then
            minfComplCodCBO = ""
        Else
            minfComplCodCBO = CStr(mDset.Fields("infComplCodCBO").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("infComplNatAtividade").Value) Then
            minfComplNatAtividade = 0
        Else
            minfComplNatAtividade = CShort(mDset.Fields("infComplNatAtividade").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("infComplQtdDiasTrab").Value) Then
            minfComplQtdDiasTrab = 0
        Else
            minfComplQtdDiasTrab = CShort(mDset.Fields("infComplQtdDiasTrab").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = CStr(mDset.Fields("nrReciboRetorno").Value)
        End If

        'Vínculo Empregador Anterior
        If VB6VariantMethods.IsNull6(mDset.Fields("cnpjEmpregAnt").Value) Then
            mcnpjEmpregadorAnterior = ""
        Else
            mcnpjEmpregadorAnterior = CStr(mDset.Fields("cnpjEmpregAnt").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtAdm").Value) Then
            mdtInicioVinculoEmprAnterior = ""
        Else
            ' The raw dtAdm value is kept without conversion to a string, which is why this field
            ' is declared as Object.
            mdtInicioVinculoEmprAnterior = mDset.Fields("dtAdm").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("matricAnt").Value) Then
            mmatriculaEmpregadorAnterior = ""
        Else
            mmatriculaEmpregadorAnterior = CStr(mDset.Fields("matricAnt").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("obsInfoCompl").Value) Then
            mobservacaoEmprAnterior = ""
        Else
            mobservacaoEmprAnterior = CStr(mDset.Fields("obsInfoCompl").Value)
        End If

        ' The receipt of eSocial's return (column 41 of the screen, which the S-5001 button reads).
        mnrReciboRetorno = "" & mDset.Fields("nrReciboRetorno").Value

        ' This column is stored by Salva as infQtdDiasTrabInterm and exposed as qtdDiasInterm.
        If VB6VariantMethods.IsNull6(mDset.Fields("infQtdDiasTrabInterm").Value) Then
            mqtdDiasInterm = 0
        Else
            mqtdDiasInterm = CShort(mDset.Fields("infQtdDiasTrabInterm").Value)
        End If

        ' Set only after all columns were copied.
        mRetorno = 0

        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err().Number, Err().Description, 16, "Método: MoveDados")
        mRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' Advances the recordset opened by MontaSet and loads the next row. Retorno is 1 when MontaSet
    ''' never ran or the end is reached, and 2 when MoveNext fails; otherwise sMoveDados sets it. A
    ''' typical loop calls LeProximo after MontaSet for as long as Retorno stays 0.
    ''' </summary>
    Public Sub LeProximo()
        ' On Error Resume Next is why Err.Number is checked right after MoveNext. Errors raised
        ' inside sMoveDados are handled by its own handler.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()
        If Err.Number <> 0 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
            mRetorno = 2
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

        Exit Sub

    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Closes the working recordset and releases both references. The connection is not closed
    ''' here, only its reference is dropped, and any error during cleanup is ignored.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

        Exit Sub

    End Sub

    ''' <summary>
    ''' Most text fields start as "", so an unset property writes an empty $[ ] value. mDataGeracao
    ''' and minfComplDtNascto are not initialised here and stay Nothing until set, which Salva's
    ''' INSERT stores as NULL.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mChvIdentificacao = ""
        mmatricula = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        midEvento = ""
        mnrRecibo = ""
        mperApuracao = ""
        mverProc = ""
        mnrInscricao = ""
        mnomeTrab = ""
        minfComplNmTrab = ""
        minfComplCodCBO = ""
        mnrReciboRetorno = ""
        mcnpjEmpregadorAnterior = ""
        mmatriculaEmpregadorAnterior = ""
        mobservacaoEmprAnterior = ""

        Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Dispose runs Class_Terminate_VB6 and tells the runtime to skip finalization. A repeated call
    ''' only repeats that cleanup, whose errors are ignored.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted: both paths run the same cleanup.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
