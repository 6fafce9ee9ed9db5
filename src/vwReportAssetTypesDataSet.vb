'''<summary>
'''Typed DataSet of the vwReportAssetTypes view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwReportAssetTypesDataSet
    Inherits System.Data.DataSet
End Class
