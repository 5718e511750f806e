Option Strict On
Option Explicit On


Partial Public Class excel_examlist
End Class
