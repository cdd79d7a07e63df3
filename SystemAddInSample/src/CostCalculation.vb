' Computes costs through ICostCalculation add-ins. It reads the add-in root and the default add-in
' name from application settings. Discovery, activation and caching are left to AddInSupport.
Imports AlveLia.CostCalculation
Imports System.AddIn.Hosting

Public Class CostCalculation

	Public Shared Function GetAvailableCalculations() As IEnumerable(Of AddInToken)

		Return AddInSupport(Of ICostCalculation).GetAddInList(My.Settings.AddInRoot)

	End Function

	Public Shared Function GetCost(ByVal hours As Integer, ByVal rate As Single, _
			ByVal addInName As String) As Single
		Return AddIn(addInName).Calculate(hours, rate)
	End Function

	Public Shared Function GetCost(ByVal hours As Integer, ByVal rate As Single) As Single

		Return AddIn().Calculate(hours, rate)

	End Function

	Private Shared ReadOnly Property [AddIn](Optional ByVal addInName As String = Nothing) As ICostCalculation
		Get
			' Both Nothing and an empty string fall back to the configured name, so the name-less
			' GetCost and an explicit empty name share one cached instance.
			If String.IsNullOrEmpty(addInName) Then
				addInName = My.Settings.AddInName
			End If
			Return AddInSupport(Of ICostCalculation).GetAddIn(My.Settings.AddInRoot, addInName)
		End Get
	End Property

End Class
