Option Strict Off
Option Explicit On
''' <summary>
''' One entry of the marks stack, holding Indice, Marca and Posicao as Short values. No constructor
''' sets them, so a new entry holds 0 in all three.
''' </summary>
Friend Class o77ObjPilha
	
	'=========================================================================
	' Classe:    o77ObjPilha
	' Gerada em: 03/01/2003 07:08:33
	'
	' Instancia objetos do tipo RecordSet para acessar a tabela:
	' < nenhuma >
	'=========================================================================
	
  'atributos correspondentes as colunas da tabela
  Private mIndice As Short
  Private mMarca As Short
  Private mPosicao As Short
  
	
	'Propriedades para manipular os atributos (colunas da tabela)
	'**************************************************************
	
	Public Property Indice() As Short
		Get
			Indice = mIndice
		End Get
		Set(ByVal Value As Short)
			mIndice = Value
		End Set
	End Property
	
	Public Property Marca() As Short
		Get
			Marca = mMarca
		End Get
		Set(ByVal Value As Short)
			mMarca = Value
		End Set
	End Property
	
	Public Property Posicao() As Short
		Get
			Posicao = mPosicao
		End Get
		Set(ByVal Value As Short)
			mPosicao = Value
		End Set
	End Property
	
End Class
