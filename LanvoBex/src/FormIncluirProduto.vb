''' <summary>
''' Dialog that adds one product to a fleet purchase. The caller reads Codigo, Qtde, ValorUn and
''' ValorTotal after an OK.
''' </summary>
Public Class FormIncluirProduto

    Private Sub Valor_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Qtde.ValueChanged, ValorUn.ValueChanged
        ValorTotal.Value = Math.Min(ValorTotal.Maximum, Math.Round(Qtde.Value * ValorUn.Value, 2))
    End Sub

End Class
