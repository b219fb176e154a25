' Loads, replaces and deletes rows of CPA_HORARIO_NUCLEO for one schedule code and the company
' code in P_EmpHorar, and converts between "HH:MM" text, minute counts and decimal hour values.
' Callers must set BDConexao and BDClasse before Carrega, Inclui or Exclui, which otherwise raise
' 1002 or 1020. Carrega fills the collection that HorariosNucleo, Item and Contador read. Carrega
' and Inclui run their SQL on HSIS.BDConexao, while Exclui runs on the assigned connection after
' oSQL translates its $[...] markers. Dispose drops the recordset and connection references.
Imports ADODB
Imports VBLibrary.VB6Methods
Class o77CadHorarioNucleo
    Implements IDisposable

    Private Const ctObj As String = "o77CadHorarioNucleo:"
    Private Const ctErr As String = "MITADEX"

    Private mCodErro As Integer
    Private mDescErro As String = ""
    Private mTipoErro As Short
    ''' <summary>
    ''' Every data method checks that this connection is set, but only Exclui runs SQL on it.
    ''' </summary>
    Private mCnx As Connection = Nothing
    Private mDset As Recordset = Nothing

    Private mHorariosNucleo As Collection
    Private mOrdemSet As Short
    ''' <summary>
    ''' The value -1 means unset, and the data methods raise 1020 while it remains -1.
    ''' </summary>
    Private mTipoBanco As Short = -1

    Public Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
            ' The new Connection is replaced at once, so mCnx ends up referring to the caller's
            ' object.
            mCnx = New Connection
            mCnx = Value
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    Public ReadOnly Property HorariosNucleo() As Collection
        Get
            HorariosNucleo = mHorariosNucleo
        End Get
    End Property

    ''' <summary>
    ''' Collection indexes start at 1, and until Carrega has found rows the collection is Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77HorarioNucleo
        Get
            Item = mHorariosNucleo.Item(pIndice)
        End Get
    End Property

    Public ReadOnly Property Contador() As Short
        Get
            Contador = mHorariosNucleo.Count
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the collection from every row matching the code and company, so earlier results are
    ''' discarded even when the query fails.
    ''' </summary>
    Public Sub Carrega(ByVal pCodHorario As String)
        On Error GoTo L1

        Const [cObj] As String = "Carrega"
        Dim lSql As String = ""
        Dim lHorarioNucleo As o77HorarioNucleo

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & [cObj], , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & [cObj], , ctErr)
        End If

        mDset = Nothing
        mDset = New Recordset

        ' Because the old collection is dropped and a new one is created only when rows exist, a
        ' code with no rows leaves HorariosNucleo as Nothing rather than empty.
        If Not mHorariosNucleo Is Nothing Then
            mHorariosNucleo = Nothing
        End If

        Err.Clear()

        ' Single quotes are doubled so that each value stays inside its SQL string literal.
        lSql = "select * from CPA_HORARIO_NUCLEO where codhorario = '" & Replace(pCodHorario, "'", "''") & "' and CodEmpHorario = '" & Replace(P_EmpHorar, "'", "''") & "'"

        mDset = HSIS.BDConexao.Execute(lSql)

        If mDset.EOF = False Then

            mHorariosNucleo = New Collection

            Do While mDset.EOF = False

                lHorarioNucleo = New o77HorarioNucleo
                With lHorarioNucleo
                    ' Prefixing "" turns a Null CodHorario into an empty string, while the time
                    ' fields are assigned as read.
                    .CodHorario = "" & mDset.Fields("CodHorario").Value
                    .EntInicio = mDset.Fields("EntInicio").Value
                    .EntFim = mDset.Fields("EntFim").Value
                    .IntInicio = mDset.Fields("IntInicio").Value
                    .IntFim = mDset.Fields("IntFim").Value
                    .IntMin = mDset.Fields("IntMin").Value
                    .IntMax = mDset.Fields("IntMax").Value
                    .SaidaInicio = mDset.Fields("SaidaInicio").Value
                    .SaidaFim = mDset.Fields("SaidaFim").Value
                End With
                mHorariosNucleo.Add(lHorarioNucleo)
                mDset.MoveNext()
            Loop

        End If

        mDset.Close()
        mDset = Nothing

' Reached on success and after an error, and it closes the recordset only if it is still open.
L0:
        If Not mDset Is Nothing AndAlso mDset.State <> ObjectStateEnum.adStateClosed Then mDset.Close()
        mDset = Nothing
        Exit Sub

L1:
        ' The error is shown through oErr and then swallowed, so the caller continues with
        ' whatever collection state exists.
        oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: " & [cObj] & ".", 0)
        Resume L0
    End Sub

    ''' <summary>
    ''' Builds a four-character code: the integer part padded to three digits, keeping its last
    ''' three if longer, plus the first character of the fraction times ten. For example, 50.5 gives
    ''' "50" and "5", so the result is "0505".
    ''' </summary>
    Public Function ConvertePercHE(ByVal pPerc As Double) As String
        Dim Sint As String = ""
        Dim sDec As String = ""

        If pPerc = 0 Then
            ConvertePercHE = "0000"
            Exit Function
        End If
        Sint = Fix(pPerc)
        sDec = (CDec(pPerc) - CDec(Sint)) * 10

        If Len6(Sint) > 3 Then
            Sint = Right(Sint, 3)
        End If

        ConvertePercHE = String6((3 - Len6(Sint)), "0") & Sint & Left(sDec, 1)

    End Function

    Public Sub Inclui(ByVal pObjeto As o77HorarioNucleo)
        Dim sSql As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Inclui", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Inclui", , ctErr)
        End If

        With pObjeto

            ' Existing rows for the same company and code are deleted first, so Inclui acts as a
            ' replace rather than adding a duplicate.
            sSql = "Delete from CPA_HORARIO_NUCLEO where CodEmpHorario ='" & Replace(P_EmpHorar, "'", "''") & "' and CodHorario ='" & Replace(.CodHorario, "'", "''") & "'"

            HSIS.BDConexao.Execute(sSql)

            sSql = "Insert into CPA_HORARIO_NUCLEO (CodEmpHorario,CodHorario,EntInicio,EntFim,"
            sSql += " IntInicio,IntFim,IntMin,IntMax,SaidaInicio,SaidaFim)"
            sSql += " Values ('" & Replace(P_EmpHorar, "'", "''") & "','" & Replace(.CodHorario, "'", "''") & "',"
            ' The time fields are written unquoted, as numbers.
            sSql += .EntInicio & ","
            sSql += .EntFim & ","
            sSql += .IntInicio & ","
            sSql += .IntFim & ","
            sSql += .IntMin & ","
            sSql += .IntMax & ","
            sSql += .SaidaInicio & ","
            sSql += .SaidaFim & ")"

            HSIS.BDConexao.Execute(sSql)

        End With

    End Sub


    Public Sub Exclui(ByVal pObjeto As o77HorarioNucleo)
        Dim sSql As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Exclui", , ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Exclui", , ctErr)
        End If

        With pObjeto

            sSql = "DELETE FROM CPA_HORARIO_NUCLEO "
            ' The $[...] markers are left for oSQL.CR_Traduz to turn into the final SQL. When
            ' translation fails, error 1019 carries its message and the generated text.
            sSql = sSql & "WHERE CodEmpHorario =$[" & P_EmpHorar & "]"
            sSql = sSql & " AND CodHorario =$[" & .CodHorario & "]"

        End With

        With oSQL

            If .CR_Traduz(sSql, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "Exclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Normalizes the input to HH:MM and returns minutes since midnight, with 0 for blank or
    ''' invalid input. For example, "8" becomes "08:00" (480), "9:15" becomes "09:15" (555) and
    ''' "1230" becomes "12:30" (750). A three-character value such as "12:" returns 0.
    ''' </summary>
    Public Function ConvHora2Inteiro(ByVal pHora As String) As Short
        Dim strHora As String = ""
        Dim intHora As Short
        Dim intMin As Short

        ConvHora2Inteiro = 0

        If Trim(pHora) = "" Then
            Exit Function
        End If

        If Len6(pHora) = 1 Then
            strHora = "0" & pHora & ":00"
        ElseIf Len6(pHora) = 2 Then
            strHora = pHora & ":00"
        ElseIf Len6(pHora) < 5 Then
            If Len6(pHora) = 4 And Mid(pHora, 2, 1) = ":" Then
                strHora = "0" & pHora
            ElseIf Mid(pHora, 3, 1) <> ":" Then
                strHora = Left(pHora, 2) & ":" & Right(pHora, 2)
            Else
                GoTo L0
            End If
        ElseIf Len6(pHora) > 5 Then
            strHora = Left(pHora, 5)
        Else
            strHora = pHora
        End If

        intHora = Left(strHora, 2)
        intMin = Right(strHora, 2)

        ' An out-of-range hour returns 0, the same result as blank input.
        If intHora < 0 Or intHora > 24 Then
            GoTo L0
        End If

        If intMin < 0 Or intMin > 59 Then
            GoTo L0
        End If

        ' An hour of 24 ignores its minutes, so "24:30" yields 1440.
        If intHora = 24 Then
            intMin = 0
        End If

        ConvHora2Inteiro = (intHora * 60) + intMin

L0:
    End Function

    ''' <summary>
    ''' Accepts "H:MM" or "HH:MM", cutting longer input to five characters, and allows 24 only as
    ''' 24:00. Anything shorter than four characters is rejected.
    ''' </summary>
    Public Function ValidaHora(ByVal pHora As String) As Boolean
        Dim cHora As String = Trim(pHora)

        ValidaHora = False

        If Len6(Trim(cHora)) > 5 Then
            cHora = Left(Trim(pHora), 5)
        End If

        If Len6(Trim(cHora)) < 4 Then
            GoTo L0
        End If

        If Len6(cHora) = 4 And Mid(cHora, 2, 1) = ":" Then
            cHora = "0" & cHora
        End If

        Dim intHora As Short = Left(cHora, 2)
        Dim intMin As Short = Right(cHora, 2)

        If intHora < 0 Or intHora > 24 Then
            GoTo L0
        End If

        If intMin < 0 Or intMin > 59 Then
            GoTo L0
        End If

        If intHora = 24 And intMin > 0 Then
            GoTo L0
        End If

        ValidaHora = True

L0:
    End Function

    ''' <summary>
    ''' Any non-blank separator other than ":" becomes ":", and a blank one gives no separator. For
    ''' example, 135 gives "02:15" or "0215", and zero or less gives "00:00" or "0000".
    ''' </summary>
    Public Function ConvInt2Hora(ByVal pMinutos As Short,
            Optional ByVal pSep As String = "") As String
        Dim Separador As String = ""

        If Trim(pSep) <> "" And pSep <> ":" Then
            Separador = ":"
        Else
            Separador = pSep
        End If

        Select Case pMinutos
            Case Is <= 0
                ConvInt2Hora = "00" & Separador & "00"
            Case Is < 60
                ConvInt2Hora = "00" & Separador & Format6(pMinutos, "0#")
            Case Is >= 60
                ConvInt2Hora = Format6(Int(pMinutos / 60), "0#") & Separador & Format6(pMinutos Mod 60, "0#")
        End Select

    End Function

    ''' <summary>
    ''' The string "H,MM" is converted to Double using the current culture's decimal separator, so
    ''' the minutes become hundredths. For example, 90 gives "1,30", which is 1.3 where the comma is
    ''' the decimal separator.
    ''' </summary>
    Public Function ConvInt2QH(ByVal pMinutos As Short) As Double
        If pMinutos < 60 Then
            ConvInt2QH = "0," & Format6(pMinutos, "0#")
        Else
            Dim SInt As Short = pMinutos \ 60
            Dim sDec As Short = pMinutos Mod 60
            ConvInt2QH = SInt & "," & Format6(sDec, "0#")
        End If
    End Function

    ''' <summary>
    ''' Works like ConvInt2QH, but zero or negative input returns 0. For example, 5 gives "0,05".
    ''' </summary>
    Public Function ConvMin2Hora(ByVal pMinutos As Short) As Double
        If pMinutos <= 0 Then
            ConvMin2Hora = 0
        ElseIf pMinutos < 60 Then
            If pMinutos < 10 Then
                ConvMin2Hora = "0,0" & pMinutos
            Else
                ConvMin2Hora = "0," & pMinutos
            End If
        Else
            ConvMin2Hora = Int(pMinutos / 60) & "," & Format6(pMinutos Mod 60, "0#")
        End If
    End Function

    ''' <summary>
    ''' Reverses ConvInt2QH: 1.30 gives an integer part of 1 and a rounded fraction of 30, so the
    ''' result is 90. With pDefault, non-positive input returns 480.
    ''' </summary>
    Public Function ConvQH2Inteiro(ByVal pHoras As Double, Optional ByVal pDefault As Boolean = False) As Short
        Dim SInt As Short = Nothing
        Dim sDec As Short = Nothing

        If pHoras > 0 Then
            SInt = Int(pHoras)
            sDec = Math.Round((pHoras - SInt) * 100)
            ConvQH2Inteiro = (SInt * 60) + sDec
        ElseIf pDefault Then
            ConvQH2Inteiro = 8 * 60
        Else
            ConvQH2Inteiro = 0
        End If
    End Function


#Region "Constructors and Initializers"
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

#End Region

#Region "Destructors and Clean Up Code"

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6() 'put code to clean up here 
    End Sub

#End Region

#Region "Métodos Migrados do VB6"
    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Only drops the references; the shared connection is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub
#End Region

End Class
