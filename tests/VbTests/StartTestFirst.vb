Imports Xunit
Imports Xunit.Abstractions

<Assembly: TestCollectionOrderer("VbTests.StartTestFirst", "VbTests")>

''' <summary>
''' Runs PopMM's start test before the tests that log in, as the program starts: the login form loads once a process.
''' The other test classes keep xunit's order.
''' </summary>
Public Class StartTestFirst
    Implements ITestCollectionOrderer

    Public Function OrderTestCollections(ByVal testCollections As IEnumerable(Of ITestCollection)) As IEnumerable(Of ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return testCollections.OrderBy(Function(c) If(c.DisplayName.Contains(GetType(PopMMStartTests).FullName), 0, 1))
    End Function
End Class
