Imports Linpro

Public Class LinproTests

    Private Shared Function MenuTexts(ByVal f As Form) As String
        Dim t As New List(Of String)
        For Each m As MenuItem In f.Menu.MenuItems
            t.Add(m.Text)
        Next
        Return String.Join(",", t)
    End Function

    <Fact>
    Public Sub Start_ShowsTheMainWindowWithItsMenus()
        UI.Run(GetType(FMain), Sub(main)
                                   Assert.Equal("LINPRO - Linear Programming Software", main.Text)
                                   Assert.Equal("File,Windows,Help", MenuTexts(main))
                               End Sub)
    End Sub

    <Fact>
    Public Sub NewDataEditor_OpensAnUnnamedWindowWithTheStarterValues()
        UI.Run(GetType(FMain), Sub(main)
                                   UI.Reply(Sub(f)
                                                CType(f.Controls("numDV"), NumericUpDown).Value = 3
                                                CType(f.Controls("numCN"), NumericUpDown).Value = 2
                                                f.Controls("cmbObj").Text = "MAXIMIZE"
                                                UI.ClickButton(f, "OK")
                                            End Sub)
                                   UI.Click(main, "File", "New", "Data Editor")
                                   Dim data As FGrid = CType(main.ActiveMdiChild, FGrid)
                                   Assert.StartsWith("Unnamed_", data.Text)
                                   Assert.Equal("MAXIMIZE", UI.Cells(data, 0, 1, 0, 1))
                                   Assert.Equal("var1" & vbTab & "var2" & vbTab & "var3", UI.Cells(data, 1, 1, 1, 3))
                                   Assert.Equal("1.99" & vbTab & "1.99" & vbTab & "1.99" & vbTab & ">=" & vbTab & "199.99", UI.Cells(data, 4, 1, 4, 5))
                                   Assert.Equal("NONE", UI.Cells(data, 10, 1, 10, 1))
                               End Sub)
    End Sub

End Class
