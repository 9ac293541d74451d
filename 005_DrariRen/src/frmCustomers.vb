''' <summary>
''' Declares the customer form class, which has no members of its own here.
''' </summary>
Public Class frmCustomers

End Class
