''' <summary>
''' One MATRICULA_EXTERNA row (an employee's matrícula in a company and branch), written by Salva.
''' Retorno: 0 saved, 1 not saved (the error was shown).
''' </summary>
Friend Class oMatrExterna

    Private mBD As ADODB.Connection
    Private mRetorno As Short

    Public Property TipoBanco As Short
    Public Property CodEmpresa As String = ""
    Public Property NroFilialChave As Short
    Public Property NroFilial As Short
    Public Property CodAgrupMatr As String = ""
    Public Property Candidato As Short
    Public Property NroMatrExterno As Integer
    Public Property CodPessoa As Integer
    Public Property NomeExtenso As String = ""
    Public Property UltSituacao As String = ""

    ''' <summary>Connection of the row (the program's when not given).</summary>
    Public Property BD As ADODB.Connection
        Get
            Return mBD
        End Get
        Set(ByVal Value As ADODB.Connection)
            mBD = Value
        End Set
    End Property

    Public ReadOnly Property Retorno As Short
        Get
            Return mRetorno
        End Get
    End Property

    ''' <summary>Inserts the row.</summary>
    Public Sub Salva()
        Dim oCmd As New ADODB.Command

        On Error GoTo TrataErro
        mRetorno = 1
        If mBD Is Nothing Then mBD = CR77LibLogin.HSIS.BDConexao

        oCmd.ActiveConnection = mBD
        oCmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        oCmd.CommandText = "INSERT INTO MATRICULA_EXTERNA (mteCodEmpresa, mteNroFilialChave, mteNroFilial, mteCodAgrupMatr, mteCandidato," &
                           " mteNroMatrExterno, mteCodPessoa, mteNomeExtenso, mteUltSituacao) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)"
        For Each v As Object In New Object() {CodEmpresa, CInt(NroFilialChave), CInt(NroFilial), CodAgrupMatr, CInt(Candidato),
                                             NroMatrExterno, CodPessoa, NomeExtenso, UltSituacao}
            If TypeOf v Is Integer Then
                oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, v))
            Else
                oCmd.Parameters.Append(oCmd.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(v & "")), v & ""))
            End If
        Next
        oCmd.Execute()
        mRetorno = 0
        Exit Sub

TrataErro:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Matrícula Externa: Salva", 0)
        mRetorno = 1
    End Sub

End Class
