<Collection("Caurdure")>
Public Class StartTests

    <Fact>
    Public Sub Job1_Main1OpensWithGridTableAndRodList()
        Run(Sub()
                Dim main = Forms.Main1
                Assert.Equal(main.LanguageText("Caurdures plānošana.") & " (Version : 1.04.02)", main.Text)
                Assert.Contains(Forms.Form1, main.SplitContainer1.Panel1.Controls.Cast(Of Control))
                Assert.Contains(Forms.Tabula, main.SplitContainer1.Panel2.Controls.Cast(Of Control))
                Assert.Contains(main.StienuSaraksts, Forms.Form1.Rezgis1.Panel1.Controls.Cast(Of Control))
                Assert.Same(main.StienuSaraksts.Parametri, main.PropertyGrid1.SelectedObject)
                Assert.Equal(main.Language, main.ToolStripStatusLabel1.Text)
            End Sub)
    End Sub
End Class
