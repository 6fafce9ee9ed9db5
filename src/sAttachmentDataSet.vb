'''<summary>
'''Typed DataSet of the sAttachment view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class sAttachmentDataSet
    Inherits System.Data.DataSet
End Class
