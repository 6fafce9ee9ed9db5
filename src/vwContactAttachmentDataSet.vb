'''<summary>
'''Typed DataSet of the vwContactAttachment view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwContactAttachmentDataSet
    Inherits System.Data.DataSet
End Class
