''' <summary>
''' States of a survey data load: succeeded, failed, or the initial state.
''' </summary>
Public Enum SurveyRequestStatus
    LOAD_SUCCESS
    LOAD_FAILED
    INITIAL
End Enum
