' Sort direction; Ascending is zero and so the enum default.
Namespace E3.Repository
Public Enum SortingOrder As Integer
    Ascending = 0
    Descending = 1
End Enum
End Namespace
