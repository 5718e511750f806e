Option Strict On
Option Explicit On


Partial Public Class Student
End Class
