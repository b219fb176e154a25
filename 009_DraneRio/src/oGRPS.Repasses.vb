Option Strict Off
Option Explicit On

''' <summary>
''' oGRPS calls the text, value and error routines bare, as members of the objects its Imports
''' lines name (CR77Lib.oLib, CR77Lib.oErr); an Imports line cannot reach an object's members, so
''' these pass the calls on to those objects.
''' </summary>
Partial Friend Class oGRPS

	Private Function CR_fCheckTexto(ByVal pTexto As Object) As String
		Return CR77Lib.oLib.CR_fCheckTexto(pTexto)
	End Function

	Private Function CR_DesformatVlr(ByVal pValor As Object) As String
		Return CR77Lib.oLib.CR_DesformatVlr(pValor)
	End Function

	Private Function CR_fFormataValor(ByVal pValor As Object) As Double
		Return CR77Lib.oLib.CR_fFormataValor(pValor)
	End Function

	Private Function CR_TrataErros(ByVal pCod As Integer, ByVal pDescr As String, Optional ByVal pEstilo As Integer = 0, Optional ByVal pOnde As String = "") As Short
		Return CR77Lib.oErr.CR_TrataErros(pCod, pDescr, pEstilo, pOnde)
	End Function

End Class
