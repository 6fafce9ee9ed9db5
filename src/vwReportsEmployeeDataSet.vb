'''<summary>
'''Typed DataSet of the vwReportsEmployee view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwReportsEmployeeDataSet
    Inherits System.Data.DataSet
End Class
