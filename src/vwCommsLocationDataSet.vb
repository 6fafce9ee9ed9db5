'''<summary>
'''Typed DataSet of the vwCommsLocation view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwCommsLocationDataSet
    Inherits System.Data.DataSet
End Class
