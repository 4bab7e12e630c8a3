Imports Xunit.Abstractions

<Assembly: Xunit.TestFramework("Syvoza.Tests.TestSetup", "SyvozaTests")>

''' <summary>Mise en place du processus de test : une exception non gérée de l'interface (tick de timer…) fait échouer le test en cours au lieu d'ouvrir une boite modale.</summary>
Public Class TestSetup
    Inherits Xunit.Sdk.XunitTestFramework

    Private Shared installed As Boolean

    Public Sub New(ByVal sink As IMessageSink)
        MyBase.New(sink)
        If installed Then Return
        installed = True
        AddHandler Application.ThreadException, Sub(s, e) Throw New InvalidOperationException("Exception non gérée de l'interface : " & e.Exception.Message, e.Exception)
    End Sub
End Class
