' Stand-in for Telerik's RadScriptManager: the ASP.NET AJAX ScriptManager itself, so $find and
' pageLoad are the framework's own.
Imports System.Web.UI

Public Class RadScriptManager
    Inherits ScriptManager
End Class
