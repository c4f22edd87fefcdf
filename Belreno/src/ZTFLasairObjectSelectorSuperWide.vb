''' <summary>
''' The hit-list picker with room for longer entries.
''' </summary>
Public Class ZTFLasairObjectSelectorSuperWide
    Inherits ZTFLasairObjectSelector

End Class
