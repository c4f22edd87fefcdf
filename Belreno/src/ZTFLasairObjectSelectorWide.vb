''' <summary>
''' The hit-list picker with room for longer entries.
''' </summary>
Public Class ZTFLasairObjectSelectorWide
    Inherits ZTFLasairObjectSelector

End Class
