' Keeps one person's dated GFIP-code rows in HIST_COD_GFIP, keyed by person and date. Reads go
' through MontaSet and the LeProximo of o76DadosSet. Writes depend on the stored answer of an
' earlier BuscaChave, which Salva checks against the mode it is asked for. The numeric fields are
' held as Short or Integer behind Object properties that accept text from forms. Each write
' reports through Retorno: 0 when done, 2 when refused or failed.
Option Strict Off
Option Explicit On

''' <summary>
''' A person's history of GFIP codes (table HIST_COD_GFIP): from each date, the worker category,
''' contribution class, exposure occurrence, GPS code (Reserva), eSocial category and exposure
''' level, and where the person stood (company, branch, registration). MontaSet reads one date
''' (TotalSet False) or the whole history, latest first (TotalSet True). BuscaChave, then Salva
''' (1 insert, 0 update) writes; Exclui removes one date.
''' </summary>
Friend Class o76HistoricoCodGfip
    Inherits o76DadosSet

    ''' <summary>
    ''' This is set only when BuscaChave's query ran; Salva refuses to write while it is False.
    ''' </summary>
    Private mBuscaChave As Boolean
    ''' <summary>
    ''' This holds BuscaChave's answer. Neither Salva nor Exclui changes either flag, so after an
    ''' insert they still describe the state before it.
    ''' </summary>
    Private mChaveExiste As Boolean

    Public Property CodPessoa As Integer
    ''' <summary>
    ''' The key date is held as Object so either text or a Date can be set; every query passes it
    ''' through ParData.
    ''' </summary>
    Public Property DataCodigo As Object = ""
    Public Property CategTrab As String = ""
    Public Property ClasseContrib As String = ""
    Public Property Ocorrencia As String = ""
    Public Property Reserva As String = ""
    Public Property ESCodCateg As String = ""
    Public Property CodEmpresa As String = ""
    Public Property NroDocumento As String = ""
    Public Property TipoMovimento As String = ""
    Public Property DataDocumento As Object = ""
    Public Property DataRetroatDocumento As Object = ""
    Public Property ObservacaoDocumento As String = ""

    Private mESGrauExp As Short
    Private mNroFilial As Short
    Private mNroMatrExterno As Integer
    Private mNroRegistro As Integer

    ''' <summary>Typed in a text box: blank is 0.</summary>
    Public Property ESGrauExp() As Object
        Get
            ESGrauExp = mESGrauExp
        End Get
        Set(ByVal Value As Object)
            ' Prefixing "" turns Nothing into "", so Val yields 0. Val reads only the leading
            ' number, so "12a" gives 12. The resulting Double is converted to Short, so "3.5"
            ' rounds to 4 and any value past 32767 raises an overflow.
            mESGrauExp = Val("" & Value)
        End Set
    End Property

    ''' <summary>Typed in a text box: blank is 0.</summary>
    Public Property NroFilial() As Object
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Object)
            mNroFilial = Val("" & Value)
        End Set
    End Property

    ''' <summary>Typed in a text box: blank is 0.</summary>
    Public Property NroMatrExterno() As Object
        Get
            NroMatrExterno = mNroMatrExterno
        End Get
        Set(ByVal Value As Object)
            mNroMatrExterno = Val("" & Value)
        End Set
    End Property

    ''' <summary>Typed in a text box: blank is 0.</summary>
    Public Property NroRegistro() As Object
        Get
            NroRegistro = mNroRegistro
        End Get
        Set(ByVal Value As Object)
            mNroRegistro = Val("" & Value)
        End Set
    End Property

    Public Sub MontaSet()
        If mTotalSet Then
            ' Latest date first, so the first row read is the most recent code.
            AbreSet("MontaSet", "SELECT * FROM HIST_COD_GFIP WHERE hcgCodPessoa = ? ORDER BY hcgDataCodigo DESC", CodPessoa)
        Else
            ' A blank or invalid DataCodigo becomes DBNull, which equals no row, so Retorno ends
            ' at 1.
            AbreSet("MontaSet", "SELECT * FROM HIST_COD_GFIP WHERE hcgCodPessoa = ? AND hcgDataCodigo = ?", CodPessoa, ParData(DataCodigo))
        End If
    End Sub

    Protected Overrides Sub sMoveDados()
        CodPessoa = Num("hcgCodPessoa")
        ' The date is read back as dd/MM/yyyy text, which later writes turn into a Date again
        ' through ParData.
        DataCodigo = Dat("hcgDataCodigo")
        CategTrab = Txt("hcgCategTrab")
        ClasseContrib = Txt("hcgClasseContrib")
        Ocorrencia = Txt("hcgOcorrencia")
        Reserva = Txt("hcgReserva")
        ESCodCateg = Txt("hcgESCodCateg")
        ' Num gives a Double, and the Object setters convert it again through Val.
        ESGrauExp = Num("hcgESGrauExp")
        CodEmpresa = Txt("hcgCodEmpresa")
        NroFilial = Num("hcgNroFilial")
        NroMatrExterno = Num("hcgNroMatrExterno")
        NroRegistro = Num("hcgNroRegistro")
        NroDocumento = Txt("hcgNroDocumento")
        TipoMovimento = Txt("hcgTipoMovimento")
        DataDocumento = Dat("hcgDataDocumento")
        DataRetroatDocumento = Dat("hcgDataRetroatDocumento")
        ObservacaoDocumento = Txt("hcgObservacaoDocumento")
    End Sub

    ''' <summary>True when the person has a code from DataCodigo; Salva relies on the answer.</summary>
    Public Function BuscaChave() As Boolean
        mBuscaChave = False
        BuscaChave = False
        Try
            Dim rs As ADODB.Recordset = Consulta("SELECT hcgCodPessoa FROM HIST_COD_GFIP WHERE hcgCodPessoa = ? AND hcgDataCodigo = ?", CodPessoa, ParData(DataCodigo))
            ' Any matching row means the key exists; the recordset is closed right away because
            ' only its EOF state is needed.
            mChaveExiste = Not rs.EOF
            rs.Close()
            ' This is reached only when the query succeeded. On failure mBuscaChave stays False,
            ' so Salva refuses whatever mChaveExiste holds.
            mBuscaChave = True
            BuscaChave = mChaveExiste
        Catch ex As Exception
            Call oErr.CR_ExibeErros(Err.Number, ex.Message, 16, "Método: BuscaChave", 0)
        End Try
    End Function

    ''' <summary>pModo 1 inserts a new date, 0 updates the date read; the other way round is refused.</summary>
    Public Sub Salva(ByVal pModo As Short)
        ' Without a successful BuscaChave, nothing is written and Retorno ends at 2.
        If Not mBuscaChave Then
            mRetorno = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
        ' Example: if BuscaChave found the person's date, Salva(1) stops here; if it did not,
        ' Salva(0) stops at the next check. Any pModo other than 1 is treated as an update.
        If pModo = 1 And mChaveExiste Then
            Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If
        If pModo <> 1 And Not mChaveExiste Then
            Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If
        ' One array serves both statements. It holds the 15 data values in column order, then
        ' CodPessoa and DataCodigo, which are the last two INSERT columns and the two WHERE
        ' parameters of the UPDATE. Short fields go as Integer, and dates go through ParData, so
        ' blank dates are stored as NULL.
        Dim vValores() As Object = {CategTrab, ClasseContrib, Ocorrencia, Reserva, ESCodCateg, CInt(mESGrauExp), CodEmpresa, CInt(mNroFilial),
                                    mNroMatrExterno, mNroRegistro, NroDocumento, TipoMovimento, ParData(DataDocumento), ParData(DataRetroatDocumento),
                                    ObservacaoDocumento, CodPessoa, ParData(DataCodigo)}
        Try
            If pModo = 1 Then
                Executa("INSERT INTO HIST_COD_GFIP (hcgCategTrab, hcgClasseContrib, hcgOcorrencia, hcgReserva, hcgESCodCateg, hcgESGrauExp, hcgCodEmpresa," &
                        " hcgNroFilial, hcgNroMatrExterno, hcgNroRegistro, hcgNroDocumento, hcgTipoMovimento, hcgDataDocumento, hcgDataRetroatDocumento," &
                        " hcgObservacaoDocumento, hcgCodPessoa, hcgDataCodigo) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", vValores)
            Else
                Executa("UPDATE HIST_COD_GFIP SET hcgCategTrab = ?, hcgClasseContrib = ?, hcgOcorrencia = ?, hcgReserva = ?, hcgESCodCateg = ?, hcgESGrauExp = ?," &
                        " hcgCodEmpresa = ?, hcgNroFilial = ?, hcgNroMatrExterno = ?, hcgNroRegistro = ?, hcgNroDocumento = ?, hcgTipoMovimento = ?," &
                        " hcgDataDocumento = ?, hcgDataRetroatDocumento = ?, hcgObservacaoDocumento = ? WHERE hcgCodPessoa = ? AND hcgDataCodigo = ?", vValores)
            End If
            ' This is set without checking how many rows changed.
            mRetorno = 0
        Catch ex As Exception
            Call oErr.CR_ExibeErros(Err.Number, ex.Message, 16, "Método: Salva", 0)
            mRetorno = 2
        End Try
    End Sub

    Public Sub Exclui()
        Try
            ' Retorno is 0 even when no row had that key, because Executa returns no row count.
            Executa("DELETE FROM HIST_COD_GFIP WHERE hcgCodPessoa = ? AND hcgDataCodigo = ?", CodPessoa, ParData(DataCodigo))
            mRetorno = 0
        Catch ex As Exception
            Call oErr.CR_ExibeErros(Err.Number, ex.Message, 16, "Método: Exclui", 0)
            mRetorno = 2
        End Try
    End Sub

End Class
