Imports System.Runtime.Serialization
Imports sydevik.memoryLib
''' <summary>
''' Lets File > Open make only the types a deck is made of; any other type in a .mem file stops
''' the reading before it is made.
''' </summary>
Public Class deckBinder : Inherits SerializationBinder
	Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
		For Each t As Type In New Type() {GetType(cardDataCollection), GetType(cardDataString), GetType(cardDataPicture), GetType(cardDataNumber), GetType(cardData.e_cardType), GetType(ArrayList), GetType(Image), GetType(Bitmap)}
			If t.FullName = typeName Then Return t
		Next
		Throw New SerializationException("Not a card deck type: " & typeName)
	End Function
End Class
