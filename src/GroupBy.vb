''' <summary>
''' Grouping choices stored as Integer values, with None as zero, the enum's default.
''' </summary>
Public Enum GroupBy As Integer
    None = 0
    Name = 1
    Code = 2
    Role = 3
    Zone = 4
End Enum
