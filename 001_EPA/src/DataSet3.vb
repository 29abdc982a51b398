' Stands in for the typed DataSet DataSet3, whose designer file is not in the tree. formstamm only
' declares one (DataSet31, beside its design-time adapter) and never fills it.
Public Class DataSet3
    Inherits System.Data.DataSet
End Class
