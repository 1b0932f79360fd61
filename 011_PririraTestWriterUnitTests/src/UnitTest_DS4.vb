' Holds one part of a partial MSTest test class, whose instance fields take a view controller and
' a calculation service from the shared application service locator.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports Pririra.Calculation
Imports ProFi.Contracts
Imports ProFi.Project
Imports SellaVia
Imports SellaVia.Common
Imports SellaVia.TestWriter.Contracts
Imports Pririra.Calculation.Eta

<TestClass()> Partial Public Class UnitTest_DS4

    ''' <summary>
    ''' Set when each test class instance is constructed, before any test method runs.
    ''' </summary>
    Private ViewController As ProFi.Contracts.IViewController = CType(ApplicationServices.GetInstance().GetService(GetType(ProFi.Contracts.IViewController)), ProFi.Contracts.IViewController)
    Private Calculation As ICalculationService = CType(ApplicationServices.GetInstance().GetService(GetType(ICalculationService)), ICalculationService)

End Class
