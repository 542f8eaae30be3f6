' Handlers for ValueChanged on numDV and numCN; both bodies are empty, so changing either value
' runs nothing.
Option Strict On
Public Class FOptions

    Private Sub numDV_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numDV.ValueChanged

    End Sub

 

    Private Sub numCN_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numCN.ValueChanged

    End Sub
End Class
