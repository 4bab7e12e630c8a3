Imports Syvoza.slBase

''' <summary>Courbe d'une valeur dans le temps (x : dates en OLE Automation, y : valeurs).</summary>
Public Class frmGraphLine
    Inherits frmBaseDlg

    Protected Friend ucGraph1 As New ucGraph With {.Name = "ucGraph1", .Dock = DockStyle.Fill, .BackColor = Color.Snow}
    Protected Friend btClose As New Button With {.Name = "btClose", .Text = "Fermer", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Graphique"
        ClientSize = New Size(560, 400)
        FormBorderStyle = FormBorderStyle.Sizable
        MaximizeBox = True
        Controls.Add(ucGraph1)
        Controls.Add(btClose)
        CancelButton = btClose
    End Sub

    Public Sub SetTitle(ByVal text As String)
        ucGraph1.SetTitle(text)
    End Sub

    ''' <summary>La courbe (seconde série du graphique), une date par point.</summary>
    Public Sub SetData(ByVal x() As Double, ByVal y() As Integer)
        Dim labels() As String = x.Select(Function(d) Date.FromOADate(d).ToShortDateString).ToArray()
        ucGraph1.SetData(labels, New Integer(x.Length - 1) {}, 0)
        ucGraph1.SetData(labels, y, 1)
    End Sub
End Class
