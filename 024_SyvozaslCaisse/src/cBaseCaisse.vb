''' <summary>Récapitulatif des caisses du programme (créé au démarrage de Détail).</summary>
Public Class cBaseCaisseRecap
End Class

''' <summary>Sauvegarde des caisses du programme (créée au démarrage de Détail).</summary>
Public Class cBaseCaisseBackup
End Class
