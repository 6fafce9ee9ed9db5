'''<summary>
'''Typed DataSet of the vwNonEmployeeContacts view; only the signature of an interface that nothing implements names it.
'''</summary>
<System.Serializable()> _
Public Class vwNonEmployeeContactsDataSet
    Inherits System.Data.DataSet
End Class
