' Turns the Competencia value, read as YYYYMM, and a cut-off day into a date period, then maps
' dates onto day positions inside it. Monta must run first: it clears all state through Reset,
' then fills the start and end dates and two sub-periods. P1 runs from the day after the cut-off
' to the end of that month, and P2 runs from day 1 to the cut-off day in the following month.
' GetIndice reads these fields to turn a date into a 1-based day index, with special values for
' dates outside the period.
Imports VBLibrary

Friend Class o77Periodo
    Const ctObj As String = "o77Periodo"

    Private mCompetencia As Integer
    Private mDataInicio As String = ""
    Private mDataTermino As String = ""

    Private mP1DiaInicio As Short
    Private mP1DiaFim As Short
    Private mP1Mes As Short
    Private mP1Ano As Short
    Private mP1NDias As Short

    Private mP2DiaInicio As Short
    Private mP2DiaFim As Short
    Private mP2Mes As Short
    Private mP2Ano As Short
    Private mP2NDias As Short

    Private mNDias As Short


    Public ReadOnly Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
    End Property
    ''' <summary>
    ''' Setting DataInicio or DataTermino moves the bounds GetIndice measures against, but the P1/P2
    ''' fields keep the values Monta computed.
    ''' </summary>
    Public Property DataInicio() As String
        Get
            DataInicio = mDataInicio
        End Get
        Set(ByVal value As String)
            mDataInicio = value
        End Set
    End Property
    Public Property DataTermino() As String
        Get
            DataTermino = mDataTermino
        End Get
        Set(ByVal value As String)
            mDataTermino = value
        End Set
    End Property
    Public ReadOnly Property P1DiaInicio() As Short
        Get
            P1DiaInicio = mP1DiaInicio
        End Get
    End Property
    Public ReadOnly Property P1DiaFim() As Short
        Get
            P1DiaFim = mP1DiaFim
        End Get
    End Property
    Public ReadOnly Property P1Mes() As Short
        Get
            P1Mes = mP1Mes
        End Get
    End Property
    Public ReadOnly Property P1Ano() As Short
        Get
            P1Ano = mP1Ano
        End Get
    End Property
    Public ReadOnly Property P1NDias() As Short
        Get
            P1NDias = mP1NDias
        End Get
    End Property
    Public ReadOnly Property P2DiaInicio() As Short
        Get
            P2DiaInicio = mP2DiaInicio
        End Get
    End Property
    Public ReadOnly Property P2DiaFim() As Short
        Get
            P2DiaFim = mP2DiaFim
        End Get
    End Property
    Public ReadOnly Property P2Mes() As Short
        Get
            P2Mes = mP2Mes
        End Get
    End Property
    Public ReadOnly Property P2Ano() As Short
        Get
            P2Ano = mP2Ano
        End Get
    End Property
    Public ReadOnly Property P2NDias() As Short
        Get
            P2NDias = mP2NDias
        End Get
    End Property
    Public ReadOnly Property NDias() As Short
        Get
            NDias = mNDias
        End Get

    End Property
    ''' <summary>
    ''' Returns the date's 1-based position in the period. The result is 0 for an empty or non-date
    ''' input, a negative day count before DataInicio, NDias + 1 after DataTermino, and -9999 if any
    ''' step raises an error. After Monta(202403, 20), 21/02/2024 gives 1, 05/03/2024 gives 5 + 9 =
    ''' 14, and 21/03/2024 gives 30.
    ''' </summary>
    Public Function GetIndice(ByVal pData As String) As Short
        On Error GoTo Trata_Erro
        Dim wRet As Short = 0

        GetIndice = 0
        If pData = "" Then Exit Function

        If Not oLib.CR_fIsDate((pData)) Then Exit Function


        ' This is the whole-day difference from the start; a negative value skips the block below
        ' and is returned unchanged.
        wRet = VB6VariantMethods.DateDiff6("d", mDataInicio, pData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        If wRet >= 0 Then
            If mNDias > 0 Then
                If VB6VariantMethods.DateDiff6("d", mDataTermino, pData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                    wRet = mNDias + 1
                ElseIf Month(pData) = mP1Mes Then
                    wRet = Day(pData) - mP1DiaInicio + 1
                Else
                    ' For dates in the P2 month, a day equal to P2NDias maps to the last index
                    ' NDias, a later day maps to NDias + 1, and earlier days are offset by the P1
                    ' length.
                    If Day(pData) = mP2NDias Then
                        wRet = mP2NDias + mP1NDias
                    ElseIf Day(pData) > mP2NDias Then
                        wRet = mP2NDias + mP1NDias + 1
                    Else
                        wRet = Day(pData) + mP1NDias
                    End If
                End If
            End If
        End If
        GetIndice = wRet
        Exit Function

Trata_Erro:
        GetIndice = -9999 ''indica erro
    End Function
    ''' <summary>
    ''' For example, Monta(202403, 20) steps the month back to 2 and starts on day 21. That gives
    ''' DataInicio 21/02/2024, P1 as days 21-29 (9 days), P2 as days 1-20 of March, DataTermino
    ''' 20/03/2024 and NDias 29. With a cut-off of 0, P1 is the whole month and P2 is empty.
    ''' </summary>
    Public Sub Monta(ByVal pCompetencia As Integer, ByVal pDiaPonto As Short)
        Dim wAno As Short
        Dim wMes As Short
        Dim wDia As Short


        Reset()

        mCompetencia = pCompetencia

        If mCompetencia = 0 Then
            Exit Sub
        End If


        wDia = pDiaPonto
        wMes = Right(CStr(mCompetencia), 2)
        wAno = Left(CStr(mCompetencia), 4)

        ' A month above 12 ends here with Competencia set but no dates or periods.
        If wMes > 12 Then
            Exit Sub
        End If

        ' A positive cut-off day starts the period in the previous month, wrapping January back to
        ' December of the prior year.
        If pDiaPonto > 0 Then
            wMes = wMes - 1
            If wMes < 1 Then
                wMes = 12
                wAno = wAno - 1
            End If
        End If

        ' The start day is the day after the cut-off, clamped to the month's last day, so a
        ' cut-off of 31 in a 30-day month starts on the 30th.
        wDia = wDia + 1
        If wDia > oLib.CR_fUltimoDiaMes(wMes, wAno) Then
            wDia = oLib.CR_fUltimoDiaMes(wMes, wAno)
        End If

        '. Datas
        mDataInicio = VB6Methods.Format6(wDia & "/" & wMes & "/" & wAno, "dd/mm/yyyy", 0, 0)

        ' The end is one month after the start, minus one day; P2 below moves it to the cut-off day when that day exists.
        mDataTermino = VB6VariantMethods.DateAdd6("m", 1, mDataInicio)
        mDataTermino = VB6VariantMethods.DateAdd6("d", -1, mDataTermino)
        mDataTermino = VB6Methods.Format6(mDataTermino, "dd/mm/yyyy", 0, 0)

        '1o. período
        mP1Ano = wAno
        mP1Mes = wMes
        mP1DiaInicio = wDia
        mP1DiaFim = oLib.CR_fUltimoDiaMes(mP1Mes, mP1Ano)
        mP1NDias = mP1DiaFim - mP1DiaInicio + 1

        '2o. período
        If wDia > 1 Then
            mP2DiaInicio = 1
            mP2DiaFim = pDiaPonto
            mP2Mes = wMes + 1
            mP2Ano = wAno
            If mP2Mes > 12 Then
                mP2Mes = 1
                mP2Ano = wAno + 1
            End If
            mP2NDias = mP2DiaFim
            ' DataTermino moves to the cut-off date only when that day exists in the P2 month;
            ' otherwise the one-month-minus-a-day value stays.
            If mP2DiaFim <= oLib.CR_fUltimoDiaMes(mP2Mes, mP2Ano) Then
                mDataTermino = VB6Methods.Format6(mP2DiaFim & "/" & mP2Mes & "/" & mP2Ano, "dd/mm/yyyy", 0, 0)
            End If
        Else
            mP2DiaInicio = 0
            mP2DiaFim = 0
            mP2Mes = 0
            mP2Ano = 0
            mP2NDias = 0
        End If

        '.número de dias do período
        mNDias = mP1NDias + mP2NDias

    End Sub
    Private Sub Reset()
        mDataInicio = ""
        mDataTermino = ""
        mP1DiaInicio = 0
        mP1DiaFim = 0
        mP1Mes = 0
        mP1Ano = 0
        mP1NDias = 0

        mP2DiaInicio = 0
        mP2DiaFim = 0
        mP2Mes = 0
        mP2Ano = 0
        mP2NDias = 0

        mNDias = 0

    End Sub
End Class
