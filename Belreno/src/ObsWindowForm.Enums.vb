Partial Public Class ObsWindowForm

    Public Enum MouseMode
        Normal
    End Enum

    Public Enum MarginCursor
        Left
        Right
    End Enum

    Public Enum MarginCursorPosition
        Left
        Right
    End Enum

    Public Enum LeftOrRightCursor
        Left
        Right
    End Enum

    Public Enum eDirectionOfSelectedLightCurveBounds
        Left
        Right
    End Enum

End Class
