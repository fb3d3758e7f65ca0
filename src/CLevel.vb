''' <summary>
''' Holds three level values; nothing here checks their order or range, and Clone returns an
''' independent copy.
''' </summary>
Public Class CLevel
	Public Black As Integer
	Public Gray As Integer
	Public White As Integer
	Public Sub New(ByVal b As Integer, ByVal g As Integer, ByVal w As Integer)
		Black = b
		Gray = g
		White = w
	End Sub
	Public Function Clone() As CLevel
		Clone = New CLevel(Black, Gray, White)
	End Function
End Class
