''' <summary>
''' Lets openSeries build only the types that a saved series is made of, so that a file from
''' elsewhere that names any other type is refused before anything is built from it.
''' </summary>
Public Class SeriesFileBinder
    Inherits System.Runtime.Serialization.SerializationBinder

    Private Shared ReadOnly SeriesTypes() As Type = {GetType(Series), GetType(Frame), GetType(Controller), GetType(ArrayList), GetType(Object()), GetType(Int16()), GetType(Byte())}

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
        For Each SeriesType As Type In SeriesTypes
            If SeriesType.FullName = typeName Then Return SeriesType
        Next
        Throw New Runtime.Serialization.SerializationException("A series file holds no " & typeName)
    End Function
End Class
