''' <summary>
''' Two-member choice, Tag or Label; Tag is the default value zero.
''' </summary>
Public Enum ColumnDictKind
    Tag
    Label
End Enum
