' Edits, in a dialog, the documentation text kept in a caller-supplied string dictionary under
' keys made of a prefix plus an item name. The constructor takes the designer host's components,
' the dictionary and the documenter's prefix, then fills the checked list: first custom entries
' with no matching component, then every component with its stored text. Add and Edit both go
' through PerformEdit, which updates the list row and writes the dictionary at once, so Cancel
' does not undo those edits. OK also rebuilds the verbose entry from the checked rows, and both
' buttons drop all held references.
Imports System.Text
Imports System.ComponentModel.Design
Imports System.ComponentModel

Public Class RDLDocumenterPropertiesEditor

    Private _host As IDesignerHost
    Private _report As Component
    Private _doc As RDLDocumenter ' a link to the RDLDocumenter so we can use its CustomPropertyNamePrefix
    ''' <summary>
    ''' The dictionary is changed in place. Keys are prefix plus item name; the key prefix plus
    ''' "verbose" holds a pipe-delimited list of the checked names.
    ''' </summary>
    Private _documenterCustomProperties As Dictionary(Of String, String)
    Private _components As ComponentCollection
    ''' <summary>
    ''' Default value only; the constructor replaces it with the documenter's
    ''' CustomPropertyNamePrefix.
    ''' </summary>
    Private _rdldocPrefix As String = "RSdoc."
    Private _rdldocVerboseElement As String = "verbose"

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' save the list info
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' Runs before Clear, because saving needs the dictionary reference that Clear sets to
        ' Nothing.
        Me.SaveListContents()
        Clear()
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Clear()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub New(Optional ByVal host As IDesignerHost = Nothing, Optional ByVal props As Dictionary(Of String, String) = Nothing, Optional ByVal doc As RDLDocumenter = Nothing)
        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        _host = host
        _components = host.Container.Components
        _report = CType(_components.Item("*Report"), Component)
        _documenterCustomProperties = props
        _doc = doc
        ' Must be set before InitializeList, which filters the dictionary keys by this prefix.
        Me._rdldocPrefix = _doc.CustomPropertyNamePrefix


        InitializeList()

    End Sub

    Private Sub SaveListContents()
        ' save all the enabled custom properties into the 
        ' RSdoc.verbose field, so that they can be rendered 
        ' in subsequent passes
        If Me.ItemList.CheckedItems.Count > 0 Then
            Dim sb As New StringBuilder
            ' CheckedItems also counts indeterminate rows, so this loop tests for Checked itself
            ' and can still build an empty string.
            For idx As Integer = 0 To Me.ItemList.Items.Count - 1
                If Me.ItemList.GetItemCheckState(idx) = CheckState.Checked Then
                    ' Each name is wrapped in its own pipes: checked rows "Table1" and "Chart2"
                    ' give "|Table1||Chart2|", so the Contains test in InitializeList matches
                    ' whole names only.
                    sb.Append("|" & Me.ItemList.Items(idx).ToString.Split(ControlChars.Tab)(0).Replace(Me._rdldocPrefix, "") & "|")
                End If
            Next
            Me.SetCustomProperty(Me._rdldocPrefix & Me._rdldocVerboseElement, sb.ToString)
        Else
            Me.SetCustomProperty(Me._rdldocPrefix & Me._rdldocVerboseElement, "")
        End If

    End Sub

    Private Sub Clear()
        _host = Nothing
        _report = Nothing
        _doc = Nothing
        _documenterCustomProperties = Nothing
        _components = Nothing
    End Sub

    Private Sub InitializeList()
        ' Rows are numbered by i because check states are set by index as rows are appended.
        Dim len As Integer = _rdldocPrefix.Length
        Dim i As Integer = 0
        For Each prop As KeyValuePair(Of String, String) In _documenterCustomProperties
            If prop.Key.StartsWith(_rdldocPrefix) Then
                Dim s As String = prop.Key.Substring(len)
                ' ComponentCollection.Item returns Nothing when no component has that name, which
                ' marks the key as a custom item.
                Dim comp As Component = CType(_components.Item(s), Component)

                If IsNothing(comp) AndAlso Me.OKDocTag(prop.Key) Then
                    ' Custom items are added first and left indeterminate, so they sit above the
                    ' layout components and are never saved as verbose.
                    ItemList.Items.Add(s & ControlChars.Tab & prop.Value)
                    ItemList.SetItemCheckState(i, CheckState.Indeterminate)
                    i += 1
                End If

            End If
        Next
        ' just to make sure the verbose element is in the custom properties!
        Dim verbose As String = Me.GetCustomProperty(Me._rdldocPrefix & Me._rdldocVerboseElement)
        ' Creates an empty verbose entry when it is absent, so later lookups and Contains calls
        ' have a string to work with.
        If IsNothing(verbose) Then
            Me.SetCustomProperty(Me._rdldocPrefix & Me._rdldocVerboseElement, "")
            verbose = ""
        End If
        'OK, now pick components that don't yet appear in the properties
        ' [these properties only exist after the FIRST time the component is processed...]
        For Each c As Component In Me._host.Container.Components
            ' The site name is the key suffix used for this component's text.
            Dim s As String = c.Site.Name
            Dim t As String = Me.GetCustomProperty(Me._rdldocPrefix & s)
            If IsNothing(t) Then
                t = ""
            End If
            ItemList.Items.Add(s & ControlChars.Tab & t)
            ' Names starting with "*", such as the report itself, are shown indeterminate. Other
            ' names are checked only when listed in verbose, so "|Table1|" checks Table1 but not
            ' Table.
            If s.Substring(0, 1) = "*" Then
                ItemList.SetItemCheckState(i, CheckState.Indeterminate)
            Else
                If verbose.Contains("|" & s & "|") Then
                    ItemList.SetItemCheckState(i, CheckState.Checked)
                End If
            End If
            i += 1
        Next
        ' should now be initialized...
    End Sub

    ''' <summary>
    ''' Keeps the verbose bookkeeping key out of the custom item rows.
    ''' </summary>
    Private Function OKDocTag(ByVal s As String) As Boolean
        Return s <> _rdldocPrefix & _rdldocVerboseElement
    End Function


    Private Sub AddCustom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCustom.Click

        Dim newone As String = InputBox("Type your new Custom Item name here [must not be the same as any layout item name]", "New")
        If Not IsNothing(newone) AndAlso newone.Length > 0 Then
            ' A custom name may not equal any layout component name, because both share the same
            ' key space in the dictionary.
            If Not IsNothing(Me._components(newone)) Then
                ' have to reject this newone, since it is the same name as some pre-existing ReportComponent!
                System.Windows.Forms.MessageBox.Show("You cannot use the name " & newone & ", because this report " & ControlChars.Cr & "has a layout component with that name." & ControlChars.Cr & "A custom document item must have a name unique within the report, " & ControlChars.Cr & "just like other report elements.", "Custom Item names cannot be Layout Item names", System.Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
            Else
                ' not pre-existing, but maybe it's a pre-existing custom item
                Dim i As Integer = 0
                Dim found As Boolean = False
                While i < ItemList.Items.Count
                    Dim s As String = CType(ItemList.Items(i), String)
                    ' Compares only the name before the tab. Every row is added with a tab, so
                    ' IndexOf finds one.
                    If s.Substring(0, s.IndexOf(vbTab)) = newone Then
                        ItemList.SelectedIndex = i
                        found = True
                        Exit While
                    End If
                    i += 1
                End While
                If found Then
                    ' Selecting the matching row first lets PerformEdit, called without a key,
                    ' edit it as an existing item.
                    PerformEdit()
                Else
                    PerformEdit(newone)
                    ' popup a new edit window for an entirely new custom item name
                End If
            End If
        End If

    End Sub

    Private Sub EditSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditSelected.Click
        Me.PerformEdit()
    End Sub

    ''' <summary>
    ''' Without a key, this edits the selected row. With a key, it creates a row at index 0. The
    ''' text passes to the InputTextBox through its Tag and is read back from Tag after OK.
    ''' </summary>
    Private Sub PerformEdit(Optional ByVal key As String = Nothing)
        Dim check As CheckState
        Dim i As Integer
        Dim k As String
        Dim v As String
        Dim e As InputTextBox = New InputTextBox
        If IsNothing(key) Then
            ' editing the selected item...
            i = Me.ItemList.SelectedIndex
            ' Relies on a selected item. EditSelected is enabled only when one exists, and
            ' AddCustom sets SelectedIndex before calling.
            Dim cel() As String = Me.ItemList.SelectedItem.ToString.Split(ControlChars.Tab)
            check = ItemList.GetItemCheckState(ItemList.SelectedIndex)
            k = cel(0)
            ' A row without a tab has no text part, so it is treated as empty.
            If cel.Length = 1 Then
                v = ""
            Else
                v = cel(1)
            End If
        Else
            ' doing a brand new entry
            k = key
            i = 0
            v = ""
            ' A new item is placed at index 0 as indeterminate, matching how InitializeList shows
            ' custom items.
            check = CheckState.Indeterminate ' so all custom items are forced to the VERY TOP of the list!
        End If
        e.Tag = v
        e.Text = k & ": " & e.Text
        e.ShowDialog()
        If e.DialogResult = Windows.Forms.DialogResult.OK Then
            v = CType(e.Tag, String)
            If IsNothing(key) Then
                ' editing an existing item
                ItemList.Items.RemoveAt(i)
            End If
            If IsNothing(v) Then
                v = ""
            End If
            ' Reinserting at the same index keeps the row order, and the check state is then
            ' reapplied because a new row starts unchecked.
            ItemList.Items.Insert(i, k & ControlChars.Tab & v)
            ItemList.SetItemCheckState(i, check)
            ' Writes immediately rather than on OK.
            SetCustomProperty(_rdldocPrefix & k, v)
        End If

        e.Dispose()
        e = Nothing
    End Sub

    Private Sub ItemList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemList.SelectedIndexChanged
        EditSelected.Enabled = Not IsNothing(ItemList.SelectedItem)
    End Sub

    Private Sub RDLDocumenterPropertiesEditor_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Disposing the form also releases the references, whichever button closed it.
        Me.Clear()
    End Sub

    Private Function GetCustomProperty(ByVal propertyname As String) As String
        If _documenterCustomProperties.ContainsKey(propertyname) Then
            Return _documenterCustomProperties.Item(propertyname)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Adds the key if missing, otherwise overwrites its value.
    ''' </summary>
    Private Sub SetCustomProperty(ByVal propertyname As String, ByVal value As String)
        If _documenterCustomProperties.ContainsKey(propertyname) Then
            _documenterCustomProperties.Item(propertyname) = value
        Else
            _documenterCustomProperties.Add(propertyname, value)
        End If
    End Sub
End Class
