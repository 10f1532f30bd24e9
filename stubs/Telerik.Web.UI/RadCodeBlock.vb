' Stand-in for Telerik's RadCodeBlock: holds the head script that the page writes through its
' render delegate.
Imports System.Web.UI

Public Class RadCodeBlock
    Inherits Control
End Class
