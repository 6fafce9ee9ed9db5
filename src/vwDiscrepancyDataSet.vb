'''<summary>
'''Typed DataSet of the vwDiscrepancy view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwDiscrepancyDataSet
    Inherits System.Data.DataSet
End Class
