' Value-type record holding a person code, two Object-typed bounds, three Short codes and three
' Single amounts.
Option Explicit On
Friend Structure TD_Situacao
    Dim lCodPess As Integer
    ''' <summary>
    ''' Declared as Object, these can be Nothing, so check them before casting.
    ''' </summary>
    Dim dtIniSit, dtFimSit As Object
    Dim iSituacao, iRISit, iTpMvto As Short
    Dim DirMax, Saldo, Antecip As Single
End Structure
