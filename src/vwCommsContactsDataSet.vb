'''<summary>
'''Typed DataSet of the vwCommsContacts view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwCommsContactsDataSet
    Inherits System.Data.DataSet
End Class
