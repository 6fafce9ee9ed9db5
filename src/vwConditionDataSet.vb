'''<summary>
'''Typed DataSet of the vwCondition view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwConditionDataSet
    Inherits System.Data.DataSet
End Class
