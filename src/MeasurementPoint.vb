''' <summary>
''' Holds one sample as a pair of single-precision numbers: an age and a length.
''' </summary>
Public Structure MeasurementPoint
    Public Age As Single
    Public Length As Single
End Structure
