Option Strict On
Option Explicit On 

''' <summary>
''' Plain holder with public fields; all stay Nothing after construction, and every field except
''' Var_name is typed Object.
''' </summary>
Public Class CSens


    Public Var_name As String    '= "X1" | "X2"
    Public Var_val As Object
    Public RCost_SPrice As Object
    Public LBound As Object
    Public OF_LB As Object
    Public UBound As Object
    Public OF_UB As Object


    Public Sub New()


    End Sub


End Class
