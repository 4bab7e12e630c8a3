<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmGamList
    Inherits Syvoza.slBase.frmBaseDlg

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.DSGamList = New C1.Data.C1DataSet
        Me.dvGam = New C1.Data.C1DataView
        Me.dvGamCoul = New C1.Data.C1DataView
        Me.Label1 = New System.Windows.Forms.Label
        Me.lstGammes = New System.Windows.Forms.ListBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lstCoulGam = New System.Windows.Forms.ListBox
        Me.btNew = New System.Windows.Forms.Button
        Me.btChange = New System.Windows.Forms.Button
        Me.btRename = New System.Windows.Forms.Button
        Me.btDelete = New System.Windows.Forms.Button
        Me.btPrint = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.Label1.Name = "Label1"
        Me.lstGammes.Name = "lstGammes"
        Me.GroupBox1.Name = "GroupBox1"
        Me.lstCoulGam.Name = "lstCoulGam"
        Me.btNew.Name = "btNew"
        Me.btChange.Name = "btChange"
        Me.btRename.Name = "btRename"
        Me.btDelete.Name = "btDelete"
        Me.btPrint.Name = "btPrint"
        Me.btCancel.Name = "btCancel"
        Me.DSGamList.CaseSensitive = False
        Me.DSGamList.DataLibrary = "slDataLibrary"
        Me.DSGamList.DataSetDef = "DSGamList"
        Me.DSGamList.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSGamList.Name = "DSGamList"
        Me.DSGamList.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.dvGam.BindingContextCtrl = Me
        Me.dvGam.DataSet = Me.DSGamList
        Me.dvGam.Sort = "nom"
        Me.dvGam.TableViewName = "Gamme"
        Me.dvGamCoul.BindingContextCtrl = Me
        Me.dvGamCoul.DataSet = Me.DSGamList
        Me.dvGamCoul.Sort = "nomCoul"
        Me.dvGamCoul.TableViewName = "CTGamCoul"
        Me.Label1.SetBounds(10, 10, 200, 17)
        Me.Label1.Text = "Gammes de couleurs"
        Me.lstGammes.SetBounds(10, 30, 200, 300)
        Me.lstGammes.DataSource = Me.dvGam
        Me.lstGammes.DisplayMember = "nom"
        Me.lstGammes.ValueMember = "id"
        Me.GroupBox1.SetBounds(220, 10, 180, 320)
        Me.GroupBox1.Text = "Couleurs de la gamme"
        Me.GroupBox1.Controls.Add(Me.lstCoulGam)
        Me.lstCoulGam.SetBounds(10, 20, 160, 290)
        Me.lstCoulGam.DataSource = Me.dvGamCoul
        Me.lstCoulGam.DisplayMember = "nomCoul"
        Me.lstCoulGam.ValueMember = "idCoul"
        Dim i As Integer = 0
        For Each b As System.Windows.Forms.Button In New System.Windows.Forms.Button() {btNew, btChange, btRename, btDelete, btPrint}
            b.SetBounds(410, 10 + 32 * i, 100, 25)
            i += 1
        Next
        Me.btNew.Text = "Nouvelle"
        Me.btChange.Text = "Modifier"
        Me.btRename.Text = "Renommer"
        Me.btDelete.Text = "Supprimer"
        Me.btPrint.Text = "Imprimer"
        Me.btCancel.SetBounds(410, 305, 100, 25)
        Me.btCancel.Text = "Fermer"
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(520, 345)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Label1, lstGammes, GroupBox1, btNew, btChange, btRename, btDelete, btPrint, btCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmGamList"
        Me.Text = "Gestion des gammes de couleurs"
    End Sub
    Friend WithEvents DSGamList As C1.Data.C1DataSet
    Friend WithEvents dvGam As C1.Data.C1DataView
    Friend WithEvents dvGamCoul As C1.Data.C1DataView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstGammes As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lstCoulGam As System.Windows.Forms.ListBox
    Friend WithEvents btNew As System.Windows.Forms.Button
    Friend WithEvents btChange As System.Windows.Forms.Button
    Friend WithEvents btRename As System.Windows.Forms.Button
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents btPrint As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
End Class
