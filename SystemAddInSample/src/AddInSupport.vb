' Finds, activates and caches add-ins for the contract type T under an add-in root folder, using
' the System.AddIn store. GetAddIn checks a shared cache keyed by the requested name first. On a
' miss it lists the tokens, which refreshes the store once through UpdateStore, then activates the
' chosen token and caches the result. ShutDownAddIn drops the instance from the cache and shuts it
' down through its controller. The shared fields exist separately for each T.
Imports System.AddIn.Hosting
Imports System.IO
Imports System.AddIn

Public Class AddInSupport(Of T)

#Region " Fields "

	''' <summary>
	''' Set only after a successful update, so a failed UpdateStore is tried again on the next call.
	''' </summary>
	Private Shared mHaveCheckedStore As Boolean
	Private Shared mLoadedAddIns As Dictionary(Of String, T) = New Dictionary(Of String, T)()

#End Region

#Region " Public API "

	Public Shared Function GetAddInList(ByVal addInRoot As String) As IEnumerable(Of AddInToken)

		UpdateStore(addInRoot)

		Dim availableServices As IEnumerable(Of AddInToken) = _
		  AddInStore.FindAddIns(GetType(T), addInRoot)
		Return availableServices

	End Function

	Public Shared Function GetAddIn(ByVal addInRoot As String, ByVal addInName As String) As T

		Dim addIn As T = Nothing
		' The key is the name the caller passed, not the token's name, so a cached instance is
		' returned without touching the store.
		If (mLoadedAddIns.TryGetValue(addInName, addIn)) Then
			Return addIn
		End If

		Dim availableServices As IEnumerable(Of AddInToken) = GetAddInList(addInRoot)

		If (availableServices.Count() = 0) Then
			'' No services available
			Return Nothing
		End If

		Dim service As AddInToken = Nothing
		' With no name given, the first token FindAddIns returned is used.
		If String.IsNullOrEmpty(addInName) Then
			service = availableServices(0)
		Else
			service = (From s In availableServices
					  Where s.Name.Equals(addInName, System.StringComparison.InvariantCultureIgnoreCase)
					  Select s).FirstOrDefault
		End If

		If (service Is Nothing) Then
			Return Nothing
		End If

		Try
			addIn = service.Activate(Of T)(AddInSecurityLevel.Internet)
			' Stored under the requested name, so "Basic" and "basic" become two cache entries and
			' two activations.
			mLoadedAddIns.Add(addInName, addIn)
			Return addIn
		Catch ex As Exception
			Console.WriteLine(ex)
			Return Nothing
		End Try

	End Function

	Public Shared Sub ShutDownAddIn(ByVal addIn As T)
		Try
			' ToList copies the entries so that removing inside the loop doesn't break the
			' enumeration; every key mapped to this instance is removed.
			For Each entry In mLoadedAddIns.ToList()
				If entry.Value.Equals(addIn) Then
					'' This is it - remove
					mLoadedAddIns.Remove(entry.Key)
				End If
			Next
			Dim controller As AddInController = AddInController.GetAddInController(addIn)

			'' This will tie up the UI thread until the addin is shut down - though not
			'' necessarily removed
			controller.Shutdown()
		Catch ex As Exception
			' Any failure, including one from GetAddInController, reaches the caller as an
			' ArgumentException wrapping the cause.
			Throw New ArgumentException("Can't shutdown AddIn", ex)
		End Try
	End Sub

#End Region

#Region " Methods "

	Private Shared Sub UpdateStore(ByVal addInRoot As String)
		' Once this succeeds for a given T, later calls skip the directory check and the store
		' rebuild, even with a different root.
		If mHaveCheckedStore Then Return

		Try
			'' Check that there's a folder with something in it
			If Not Directory.Exists(addInRoot) Then
				Throw New ArgumentException("Directory not available")
			End If

			Dim messages As String() = AddInStore.Update(addInRoot)
			If (messages.Length > 0) Then
				Console.WriteLine("WARNINGS *****")
				For Each s As String In messages
					Console.WriteLine(s)
				Next
				Console.WriteLine("END WARNINGS *****")
			End If

		Catch ex As Exception
			Console.WriteLine(ex)
			' Rethrown after logging, so the caller sees the error and the flag stays unset.
			Throw
		End Try

		mHaveCheckedStore = True
	End Sub

#End Region

End Class
