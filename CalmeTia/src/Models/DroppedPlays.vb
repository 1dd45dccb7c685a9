' Plain data holder for a drop: two untyped objects, a location point and a list of Play items.
Namespace Models
Friend Class DroppedPlays
    Friend Property Target As Object
    Friend Property Source As Object
    Friend Property DropLocation As Point
    Friend Property Plays As List(Of Play)
End Class
End Namespace
