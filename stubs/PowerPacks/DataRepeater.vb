' Stand-in for the DataRepeater of Microsoft.VisualBasic.PowerPacks, which can't be had here. It
' holds just the members that frmAccountingSetup uses: one row per element of the DataSource,
' each a copy of the ItemTemplate's controls bound again to its element.

Public Class DataRepeaterItem
    Inherits Panel

    Public Property ItemIndex() As Integer
End Class

Public Class DataRepeaterItemEventArgs
    Inherits EventArgs

    Public Sub New(ByVal item As DataRepeaterItem)
        Me.DataRepeaterItem = item
    End Sub

    Public ReadOnly Property DataRepeaterItem() As DataRepeaterItem
End Class

Public Delegate Sub DataRepeaterItemEventHandler(ByVal sender As Object, ByVal e As DataRepeaterItemEventArgs)

Public Class DataRepeater
    Inherits Panel

    Private m_DataSource As Object

    Public Event ItemCloned As DataRepeaterItemEventHandler
    Public Event DrawItem As DataRepeaterItemEventHandler

    Public Sub New()
        AutoScroll = True
        BorderStyle = BorderStyle.FixedSingle
    End Sub

    Public ReadOnly Property ItemTemplate() As New DataRepeaterItem

    Public Property DataSource() As Object
        Get
            Return m_DataSource
        End Get
        Set(ByVal value As Object)
            m_DataSource = value
            While Controls.Count > 0
                Controls(0).Dispose()
            End While
            If value Is Nothing Then Return
            Dim index As Integer = 0
            For Each element As Object In DirectCast(value, IEnumerable)
                AddItem(index, element)
                index += 1
            Next
        End Set
    End Property

    Private Sub AddItem(ByVal index As Integer, ByVal element As Object)
        ' Each row binds through a context of its own, whether or not it is shown yet.
        Dim item As New DataRepeaterItem With {.ItemIndex = index, .Size = ItemTemplate.Size, .BindingContext = New BindingContext,
                                               .Location = New Drawing.Point(0, index * ItemTemplate.Height + AutoScrollPosition.Y)}
        For Each template As Control In ItemTemplate.Controls
            Dim copy As Control = DirectCast(Activator.CreateInstance(template.GetType), Control)
            copy.Name = template.Name
            ' The properties that the designer set are the ones it would write out.
            For Each p As PropertyDescriptor In TypeDescriptor.GetProperties(template)
                If Not p.IsReadOnly AndAlso p.SerializationVisibility = DesignerSerializationVisibility.Visible AndAlso p.ShouldSerializeValue(template) Then
                    p.SetValue(copy, p.GetValue(template))
                End If
            Next
            item.Controls.Add(copy)
            For Each b As Binding In template.DataBindings
                copy.DataBindings.Add(b.PropertyName, element, b.BindingMemberInfo.BindingField)
            Next
        Next
        Controls.Add(item)
        RaiseEvent ItemCloned(Me, New DataRepeaterItemEventArgs(item))
        RaiseEvent DrawItem(Me, New DataRepeaterItemEventArgs(item))
        ' The copies raise the handlers of the template's controls, after the row is built, so that
        ' what the handlers above select is not taken for the user's choice.
        For Each copy As Control In item.Controls
            CopyHandlers(ItemTemplate.Controls(copy.Name), copy)
        Next
    End Sub

    Private Shared Sub CopyHandlers(ByVal template As Control, ByVal copy As Control)
        Dim events As PropertyInfo = GetType(Component).GetProperty("Events", BindingFlags.Instance Or BindingFlags.NonPublic)
        Dim source As EventHandlerList = DirectCast(events.GetValue(template, Nothing), EventHandlerList)
        Dim target As EventHandlerList = DirectCast(events.GetValue(copy, Nothing), EventHandlerList)
        Dim t As Type = template.GetType
        While t IsNot GetType(Component)
            For Each field As FieldInfo In t.GetFields(BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
                If field.FieldType IsNot GetType(Object) Then Continue For
                Dim key As Object = field.GetValue(Nothing)
                If source(key) Is Nothing Then Continue For
                ' Only the program's own handlers; those of the framework belong to the template.
                For Each handler As [Delegate] In source(key).GetInvocationList
                    If handler.Method.Module.Assembly IsNot GetType(Control).Assembly Then target.AddHandler(key, handler)
                Next
            Next
            t = t.BaseType
        End While
    End Sub
End Class
