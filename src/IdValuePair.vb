''' <summary>
''' A generic class for intsance of data that need to be shown in listboxes, comboboxes etc. along with a meaningless index
''' </summary>
Public Class IdValuePair

	''' <summary>An ID related to the object you are adding to a listbox/combobox whatever</summary>
	Private objId As Object
	''' <summary>The value related to the object</summary>
	Private strValue As String

	''' <summary> Creates a new idvaluepair object with empty values
	''' The values must be set explicitly after using this constructor
	''' </summary>
	Public Sub New()
	End Sub

	''' <summary> Creates a new idvaluepair object with the values preasigned </summary>
	''' <param name="id">Object associated with the value</param>
	''' <param name="value">Just a String value that you want to use</param>
	Public Sub New(ByVal id As Object, ByVal value As String)
		' The parameterless constructor leaves both fields Nothing, so Id and Value may be Nothing
		' when read.
		Me.Id = id
		Me.Value = value
	End Sub

	''' <summary>An ID related to the object you are adding to a listbox/combobox whatever</summary>
	Public Property Id() As Object
		Get
			Return objId
		End Get
		Set(ByVal value As Object)
			objId = value
		End Set
	End Property

	''' <summary>The value related to the object</summary>
	Public Property Value() As String
		Get
			' ToString is not overridden, so a list or combo box needs DisplayMember set to
			' "Value" to show this text rather than the type name.
			Return strValue
		End Get
		Set(ByVal value As String)
			strValue = value
		End Set
	End Property

End Class
