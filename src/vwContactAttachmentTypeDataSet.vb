'''<summary>
'''Typed DataSet of the vwContactAttachmentType view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwContactAttachmentTypeDataSet
    Inherits System.Data.DataSet
End Class
