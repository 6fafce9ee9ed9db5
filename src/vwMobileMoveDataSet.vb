'''<summary>
'''Typed DataSet of the vwMobileMove view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwMobileMoveDataSet
    Inherits System.Data.DataSet
End Class
