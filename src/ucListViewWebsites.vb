''' <summary>
''' Listview showing the websites of an organisation (DialogOrganisation). New, edit
''' and remove open DialogWebsite and record the additions and removals for undo.
''' </summary>
Public Class ucListViewWebsites
    Inherits ListViewSortable

    Private objWebsites As Websites

    ''' <summary>
    ''' Assigning a collection reloads the rows at once.
    ''' </summary>
    Public Property Websites() As Websites
        Get
            Return objWebsites
        End Get
        Set(ByVal value As Websites)
            objWebsites = value
            LoadItems()
        End Set
    End Property

    Public Sub New()
        With Me
            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = False
            .HideSelection = False
            .Columns.Add("Website", 300, HorizontalAlignment.Left)
        End With
    End Sub

    Public ReadOnly Property SelectedWebsite() As Website
        Get
            If Me.SelectedItems.Count > 0 Then
                Return Me.Websites.GetWebsiteByGuid(SelectedGuid)
            End If
            Return Nothing
        End Get
    End Property

    Public Sub LoadItems()
        Me.Items.Clear()
        If objWebsites IsNot Nothing Then
            For Each objWebsite As Website In Me.Websites
                Dim objItem As New ListViewItem(objWebsite.Url)
                ' The Guid is stored as the item key so a row can be mapped back to its object.
                objItem.Name = objWebsite.Guid.ToString
                Me.Items.Add(objItem)
            Next
        End If

        If Me.Items.Count > 0 Then
            Me.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        End If
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        MyBase.OnDoubleClick(e)

        EditWebsiteDetails()
    End Sub

    Public Sub NewWebsiteDetails()
        PopUpWebsite(Nothing)
    End Sub

    Public Sub EditWebsiteDetails()
        If SelectedWebsite IsNot Nothing Then
            PopUpWebsite(SelectedWebsite)
        End If
    End Sub

    Public Sub RemoveWebsiteDetails()
        If SelectedWebsite Is Nothing Then Exit Sub

        If MsgBox("Remove the selected website?", MsgBoxStyle.OkCancel, "Remove") = MsgBoxResult.Ok Then
            ' Buffered before the removal, while IndexOf still finds it.
            Dim objWebsite As Website = SelectedWebsite
            With frmLogFrame
                .SetUndoBuffer(objWebsite.Guid, LogFrame.ObjectTypes.Website, "Website " & objWebsite.Url, eUndoActionList.Remove, Nothing, objWebsite, Me.Websites, Me.Websites.IndexOf(objWebsite), "")
                .AddToUndoList()
            End With

            Me.Websites.Remove(objWebsite)
            LoadItems()
        End If
    End Sub

    ''' <summary>
    ''' Hands the selected website to the system's browser, as an http: address when it has no
    ''' scheme of its own (e.g. "www.example.org").
    ''' </summary>
    Public Sub OpenWebsite()
        If SelectedWebsite IsNot Nothing Then
            Dim strUrl As String = SelectedWebsite.Url
            If Not strUrl.Contains("://") Then strUrl = "http://" & strUrl
            ' The system opens the address; a machine without a mail client or browser says so.
            Try
                Process.Start(strUrl)
            Catch ex As System.ComponentModel.Win32Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' DialogWebsite edits the object it is given. A new one is added to the list only when the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub PopUpWebsite(ByVal selWebsite As Website)
        Dim boolNew As Boolean
        Dim objWebsite As New Website

        If selWebsite Is Nothing Then
            boolNew = True
        Else
            objWebsite = selWebsite
        End If

        Dim dlgWebsite As New DialogWebsite(objWebsite)
        dlgWebsite.ShowDialog()

        If dlgWebsite.DialogResult = DialogResult.OK Then
            If boolNew Then
                Me.Websites.Add(objWebsite)

                With frmLogFrame
                    .SetUndoBuffer(objWebsite.Guid, LogFrame.ObjectTypes.Website, "Website " & objWebsite.Url, eUndoActionList.Insert, objWebsite, Nothing, Me.Websites, Me.Websites.IndexOf(objWebsite), "")
                    .AddToUndoList()
                End With
            End If
        End If
        ' An edit is written to the object while the dialog is open, so the list is reloaded
        ' whatever the dialog returns.
        LoadItems()
    End Sub

End Class
