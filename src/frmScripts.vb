''' <summary>
''' A form class whose body declares no members or handlers.
''' </summary>
Public Class frmScripts
End Class
