Imports System.Reflection

''' <summary>
''' Copies objects by reflection: writable public properties are assigned, and public fields
''' exposing Count are filled element by element. Every type copied, collection elements
''' included, needs a public parameterless constructor.
''' </summary>
Public Class ObjectCopy
    Implements IDisposable

    Private disposedValue As Boolean = False        ' To detect redundant calls

    Public Function CopyObject(ByVal selObject As Object) As Object

        ' Get type of object
        Dim objType As Type = selObject.GetType
        Dim NewObject As Object

        ' Create instance of Object type
        NewObject = Activator.CreateInstance(objType)

        ' Get property info for Object type
        Dim properties As PropertyInfo() = objType.GetProperties(BindingFlags.Instance Or BindingFlags.Public)

        ' loop thru all properties
        For Each pi As PropertyInfo In properties
            If pi.CanWrite AndAlso pi.GetIndexParameters().Length = 0 Then
                Dim objValue As Object
                If pi.PropertyType Is GetType(System.Guid) Then
                    ' Any Guid property whose name contains "guid" in any case gets a fresh
                    ' value so the copy has its own identity; other Guid properties keep the
                    ' source value.
                    If pi.Name.ToLower.Contains("guid") Then
                        objValue = Guid.NewGuid
                    Else
                        objValue = pi.GetValue(selObject, Nothing)
                    End If
                Else
                    ' Reference values are assigned as they are, so the copy shares those
                    ' objects with the source.
                    objValue = pi.GetValue(selObject, Nothing)
                End If

                ' Assign value to instanced object
                Call pi.SetValue(NewObject, objValue, Nothing)
            End If
        Next

        ' Get field properties for Object type
        Dim anyfield As FieldInfo() = objType.GetFields()
        Dim objProperty As Type
        Dim myList1, myList2 As Object

        ' loop thru all fields
        For Each Value As FieldInfo In anyfield
            objProperty = Value.FieldType
            If objProperty.IsClass = True Then
                ' get underlying collection
                myList1 = Value.GetValue(selObject)

                ' get collection for new object instance
                myList2 = Value.GetValue(NewObject)

                ' get underlying collection count property
                Dim cntProp As PropertyInfo = Nothing
                If Not myList1 Is Nothing Then
                    cntProp = myList1.GetType().GetProperty("Count")
                End If
                Dim numElements As Integer

                ' Values without a Count property are not treated as collections and keep
                ' whatever the constructor set.
                If Not cntProp Is Nothing Then
                    ' get array length and loop thru all
                    numElements = CInt(cntProp.GetValue(myList1, Nothing))
                    If numElements > 0 Then
                        For Each myElement As Object In myList1
                            ' Each element is copied through CopyObject, so nested collections
                            ' are copied as well.
                            Dim NewElement As Object = CopyObject(myElement)

                            If Not NewElement Is Nothing Then

                                ' get add method
                                Dim addMeth As MethodInfo = myList1.GetType().GetMethod("Add")

                                ' invoke add method
                                If Not addMeth Is Nothing Then
                                    Call addMeth.Invoke(myList2, New Object() {NewElement})
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Next

        ' return object
        Return NewObject
    End Function

    ''' <summary>
    ''' Returns a new collection of the same type holding CopyObject copies of every element.
    ''' Without a Count or Add member, the result is an empty instance.
    ''' </summary>
    Public Function CopyCollection(ByVal objCollection As Object) As Object
        ' get collection type
        Dim objType As Type = objCollection.GetType
        Dim NewColl As Object

        ' instantiate collection
        NewColl = Activator.CreateInstance(objType)

        ' determine collection length
        Dim collLens As PropertyInfo = objCollection.GetType().GetProperty("Count")

        Dim numElements As Integer

        If Not collLens Is Nothing Then
            ' get collection length
            numElements = CInt(collLens.GetValue(objCollection, Nothing))
            If numElements > 0 Then
                ' loop thru each element
                For Each myElement As Object In objCollection

                    ' copy element
                    Dim NewElement As Object = CopyObject(myElement)

                    If Not NewElement Is Nothing Then

                        ' retrieve add method
                        Dim addMeth As MethodInfo = objCollection.GetType().GetMethod("Add")

                        ' invoke method with parameter
                        If Not addMeth Is Nothing Then
                            Call addMeth.Invoke(NewColl, New Object() {NewElement})
                        End If
                    End If
                Next
            End If
        End If

        ' return object
        Return NewColl
    End Function

    'IDisposable    
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        ' Nothing is released; the flag only records that Dispose ran.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
