''' <summary>
''' Pasa un objeto a texto y de vuelta. Un error vuelve en errorMsg (vacío si todo fue bien).
''' </summary>
Public Interface ISerializer(Of T)
    Function Serialize(obj As T, ByRef errorMsg As String) As String
    Function Unserialize(text As String, ByRef errorMsg As String) As T
End Interface
