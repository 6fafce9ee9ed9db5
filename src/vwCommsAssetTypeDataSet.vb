'''<summary>
'''Typed DataSet of the vwCommsAssetType view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwCommsAssetTypeDataSet
    Inherits System.Data.DataSet
End Class
