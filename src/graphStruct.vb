''' <summary>
''' Groups a week value with a length, its standard deviation and a 16-bit maxI.
''' </summary>
Public Structure graphStruct
    Public Week As Single
    Public length As Single
    Public StandardDeviation As Single
    Public maxI As Int16
End Structure
