' Contract for parsing an XML stream into a list of T.
Namespace CalmeTiaAnywhere

    Public Interface IAnywhereObject(Of T)
        Function FromXml(ByVal xmlStream As System.IO.Stream) As List(Of T)
    End Interface

End Namespace
