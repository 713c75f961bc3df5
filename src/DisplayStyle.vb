''' <summary>
''' Visual styles a TaskPanePage can take; with OfficeXP it drops all corner rounding.
''' </summary>
Public Enum DisplayStyle
    OfficeXP
    Office2003
End Enum 'DisplayStyle
