' Part of an MSTest test class that fetches a view controller and a calculation service from the
' application's service locator.
Imports HDF = SellaVia
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports SellaVia.Common.Formatting
Imports ProFi.Contracts
Imports ProFi.Project
Imports ProFi

<TestClass>
Partial Public Class UnitTest_220530_Beispiele_Druckfugen
    
    ''' <summary>
    ''' These initializers run each time MSTest creates an instance of the class.
    ''' </summary>
    Private ViewController As IViewController = ApplicationServices.GetInstance.GetService(GetType(IViewController))

    Private Calculation As ICalculationService = ApplicationServices.GetInstance.GetService(GetType(ICalculationService))

End Class
