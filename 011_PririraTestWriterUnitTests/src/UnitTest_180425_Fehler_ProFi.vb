' Part of an MSTest class whose fields resolve a view controller and calculation service from the
' shared service locator.
Imports SellaVia.Data
Imports Pririra.Contracts
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project


<TestClass>
Partial Public Class UnitTest_180425_Fehler_ProFi
    ''' <summary>
    ''' MSTest creates an instance per test method, so these initializers resolve both services
    ''' again for every test.
    ''' </summary>
    Dim ViewController As IViewController = ApplicationServices.GetInstance.GetService(GetType(IViewController))
    Dim Calculation As ICalculationService = ApplicationServices.GetInstance.GetService(GetType(ICalculationService))

End Class
