Option Strict On
Option Explicit On


Partial Public Class skyHelp
End Class
