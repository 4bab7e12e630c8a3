''' <summary>Choix d'un modèle dans la liste des modèles visibles ; SaveXML garde la liste pour un poste distant.</summary>
Public Class ucModelFilter2
    Inherits UserControl

    Protected Friend WithEvents cbModel As New ComboBox With {.Name = "cbModel", .DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill}

    Public Sub New()
        Name = "ucModelFilter2"
        Controls.Add(cbModel)
        Size = New Size(250, 24)
    End Sub

    ''' <summary>Fichier de la liste des modèles sous Data du dossier du programme.</summary>
    Public Shared ReadOnly Property XmlFile As String
        Get
            Return IO.Path.Combine(Application.StartupPath, "Data", "ucModelFilter2.xml")
        End Get
    End Property

    Private Const ModelSql As String = "SELECT m.id, m.nom, m.idFourn, f.raison_sociale AS fourn FROM Model m LEFT JOIN FournMag f ON f.id = m.idFourn WHERE m.visible = 1 AND m.id <> 0 ORDER BY m.nom"

    Private Shared Function ModelTable() As DataTable
        Dim t As DataTable = LoadTable(ModelSql)
        t.TableName = "Model"
        Return t
    End Function

    Private Sub ucModelFilter2_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If DesignMode OrElse Not gTxMgr.isConnected Then Return
        cbModel.DisplayMember = "nom"
        cbModel.ValueMember = "id"
        cbModel.DataSource = ModelTable()
    End Sub

    ''' <summary>Enregistre la liste des modèles dans XmlFile.</summary>
    Public Sub SaveXML()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(XmlFile))
        ' Appelé sur le fil de la synchronisation : sa propre connexion, la connexion commune reste à l'interface.
        Using t As New DataTable("Model"), da As New SqlDataAdapter(ModelSql, gDBConfigMgr.cxString)
            da.Fill(t)
            t.WriteXml(XmlFile, XmlWriteMode.WriteSchema)
        End Using
    End Sub
End Class
