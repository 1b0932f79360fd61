' Gives these tests a view controller and a calculation service, both looked up from
' ApplicationServices.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports ProFi.Contracts
Imports ProFi.Project

<TestClass>
Partial Public Class UnitTest_220427_Beispiele_Druckfugen

	''' <summary>
	''' This lookup runs again for each test instance that MSTest creates.
	''' </summary>
	Private ViewController As IViewController = ApplicationServices _
		.GetInstance() _
		.GetService(GetType(IViewController))

	Private Calculation As ICalculationService = ApplicationServices.GetInstance().GetService(GetType(ICalculationService))

End Class
