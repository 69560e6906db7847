''' <summary>
''' The three preference values for responding to selections: none, checked or unchecked.
''' </summary>
Public Enum RespondToSelectionsPreferenceTypes
    None
    Checked
    Unchecked
End Enum
