''' <summary>
''' Used for storing instances of the keymoment object. 
''' </summary>
''' <remarks>
''' Contains a bunch of methods to add/remove/insert and manipulate keymoments.
''' </remarks>
Public Class KeyMoments
	Inherits CollectionBase

	''' <summary>
	''' Adds a keymoment to the list 
	''' </summary>
	''' <param name="keymoment">a KeyMoment object to add to the list</param>
	''' <remarks>No checks are done to check if the key moment is a duplicate.</remarks>
	Public Sub Add(ByVal keymoment As KeyMoment)
		MyBase.List.Add(keymoment)
	End Sub

	''' <summary>
	''' Adds a whole list of keymoments to the list 
	''' </summary>
	''' <param name="keymoments">List of KeyMoment objects to add to the list</param>
	''' <remarks>No sort is done, and no test on uniqueness of keymoments is done</remarks>
	Public Sub AddRange(ByVal keymoments As KeyMoments)
		' Goes to the inner list directly, so the CollectionBase insert hooks are skipped. A
		' Nothing argument throws.
		MyBase.InnerList.AddRange(keymoments)
	End Sub


	''' <summary>
	''' Inserts a keymoment in the list on specified index
	''' </summary>
	''' <param name="index">The index on which the keymoment is to be inserted</param>
	''' <param name="keymoment">The key moment to insert</param>
	''' <remarks>if the provided index is higher the the size of the collection, +1, nothing will be inserted. (You  cannot insert an item in an index higher then the highest index in a collection +1</remarks>
	Public Sub Insert(ByVal index As Integer, ByVal keymoment As KeyMoment)
		' Valid indexes run from 0 to Count. With 3 items, index 3 appends and index 4 shows the
		' message.
		If index > Me.Count Or index < 0 Then
			MessageBox.Show("Index not valid!")
		ElseIf index = Me.Count Then
			MyBase.List.Add(keymoment)
		Else
			MyBase.List.Insert(index, keymoment)
		End If
	End Sub

	''' <summary>
	''' Removes a specified keymoment from the list on the specified index
	''' </summary>
	''' <param name="index">The index of the keymoment to be removed</param>
	''' <remarks>If the index is higher then the list, nothing will happen</remarks>
	Public Sub Remove(ByVal index As Integer)
		' Valid indexes run from 0 to Count - 1. On an empty list every index shows the message.
		If index > Me.Count - 1 Or index < 0 Then
			MessageBox.Show("Index not valid!")
		Else
			MyBase.List.RemoveAt(index)
		End If
	End Sub

	''' <summary>
	''' Removes a specified keymoment from the list 
	''' </summary>
	''' <param name="keymoment">The keymoment to be removed</param>
	''' <remarks>If the keymoment is not in the list, nothing will happen</remarks>
	Public Sub Remove(ByVal keymoment As KeyMoment)
		' Contains and Remove match with Equals, and only the first matching entry is removed.
		If Not MyBase.List.Contains(keymoment) Then
			MessageBox.Show("Key moment not in list!")
		Else
			MyBase.List.Remove(keymoment)
		End If
	End Sub

	''' <summary>
	''' Returns a specified keymoment from the list
	''' </summary>
	''' <param name="index">The index of the keymoment to be returned</param>
	Default Public ReadOnly Property Item(ByVal index As Integer) As KeyMoment
		Get
			' An out-of-range index returns Nothing instead of throwing, so callers must check the
			' result.
			If index > Me.Count - 1 Or index < 0 Then
				Return Nothing
			End If
			Return MyBase.List.Item(index)
		End Get
	End Property

	''' <summary>
	''' Returns the index of a specified key moment
	''' </summary>
	''' <param name="keymoment">The keymoment of whose index is to be found</param>
	''' <returns>The index or -1 if the keymoment is not in the list</returns>
	Public Function IndexOf(ByVal keymoment As KeyMoment) As Integer
		Return MyBase.List.IndexOf(keymoment)
	End Function

	''' <summary>
	''' Checks if the spedified keymoment is in the collection
	''' </summary>
	''' <param name="keymoment">The keymoment to check if it's in the collection</param>
	Public Function Contains(ByVal keymoment As KeyMoment) As Boolean
		Return MyBase.List.Contains(keymoment)
	End Function

	''' <summary>
	''' Sorts the collection by the exact date property
	''' </summary>
	Public Function [Sort]() As KeyMoments
		Dim comparer As IComparer
		comparer = New KeyMomentComparer(Of KeyMoment)()
		' Sorts the inner list in place without calling the CollectionBase hooks. ArrayList.Sort
		' is not stable, so key moments with equal dates may swap places.
		MyBase.InnerList.Sort(comparer)

		' The same instance is returned so calls can be chained.
		Return Me
	End Function

	''' <summary>
	''' Gets a keymoment object from the list by a Guid
	''' </summary>
	''' <param name="objGuid">The GUID of the keymoment to be returned</param>
	''' <returns>The keymoment with the specified GUID, or else Nothing</returns>
	Public Function GetKeyMomentByGuid(ByVal objGuid As Guid) As KeyMoment
		Dim objKeyMoment As KeyMoment = Nothing
		' The scan stops at the first match, so a later key moment with the same Guid is never
		' returned.
		For Each objCurKeyMoment As KeyMoment In MyBase.List
			If objCurKeyMoment.Guid = objGuid Then
				objKeyMoment = objCurKeyMoment
				Exit For
			End If
		Next
		Return objKeyMoment

	End Function


End Class

''' <summary>
''' A comparer for use in sorting, that can be used to sort by keymoments by date
''' </summary>
Public Class KeyMomentComparer(Of KeyMoment)
	Implements IComparer

	''' <summary>
	''' Compares two dates. Returns an integer indicating a larger or smaller date. 
	''' Used in the sort function of keymoments
	''' </summary>
	''' <param name="x">First date</param>
	''' <param name="y">Second date</param>
	''' <returns>An integer, lower then 0 if x is smaller then y. Larger then 0 if x > y. 0 if x=y</returns>
	Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
		If x Is Nothing Then
			Throw New ArgumentNullException("x")
		End If
		If y Is Nothing Then
			Throw New ArgumentNullException("y")
		End If


		' x and y are typed Object, so this property is looked up at run time. An item without it
		' throws here.
		Dim dateOne As Date = x.ExactDateKeyMoment
		Dim dateTwo As Date = y.ExactDateKeyMoment

		' Nothing for a Date is its default value, so key moments without a date sort before any
		' dated one.
		If dateOne > Nothing AndAlso dateTwo = Nothing Then
			Return 1
		End If
		If dateOne = Nothing AndAlso dateTwo > Nothing Then
			Return -1
		End If
		If dateOne = Nothing AndAlso dateTwo = Nothing Then
			Return 0
		End If

		Return dateOne.CompareTo(dateTwo)
	End Function
End Class
