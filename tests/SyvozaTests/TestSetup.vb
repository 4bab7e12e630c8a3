Imports Xunit.Abstractions

<Assembly: Xunit.TestFramework("Syvoza.Tests.TestSetup", "SyvozaTests")>
<Assembly: Xunit.TestCollectionOrderer("Syvoza.Tests.ByName", "SyvozaTests")>
<Assembly: Xunit.TestCaseOrderer("Syvoza.Tests.ByName", "SyvozaTests")>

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

''' <summary>Classes et tests dans l'ordre de leurs noms : le même ordre dans tout dossier, donc en CI comme ici.</summary>
Public Class ByName
    Implements Xunit.ITestCollectionOrderer, Xunit.Sdk.ITestCaseOrderer

    Public Function OrderTestCollections(ByVal collections As IEnumerable(Of ITestCollection)) As IEnumerable(Of ITestCollection) Implements Xunit.ITestCollectionOrderer.OrderTestCollections
        Return collections.OrderBy(Function(c) c.DisplayName, StringComparer.Ordinal)
    End Function

    Public Function OrderTestCases(Of T As ITestCase)(ByVal cases As IEnumerable(Of T)) As IEnumerable(Of T) Implements Xunit.Sdk.ITestCaseOrderer.OrderTestCases
        Return cases.OrderBy(Function(c) c.TestMethod.Method.Name, StringComparer.Ordinal)
    End Function
End Class
