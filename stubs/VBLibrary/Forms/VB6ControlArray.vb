' Stand-in for the VB6 migration runtime: VB6ControlArray(Of T), a VB6 control array indexed by the _NNN suffix of its elements' names.
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace VBLibrary

    ' What the form needs of a control array of any element type.
    Friend Interface IVB6ControlArray
        Sub Wire(ByVal form As Object, ByVal arrayName As String)
        Function ItemAt(ByVal index As Integer) As Object
        Sub Remove(ByVal element As Object)
    End Interface

    Friend NotInheritable Class VB6ControlArrays
        ' The array each element belongs to, so that Unload6 of an element takes it out of its array.
        Public Shared ReadOnly Owners As New Runtime.CompilerServices.ConditionalWeakTable(Of Object, IVB6ControlArray)
    End Class

    Public Class VB6ControlArray(Of T)
        Implements IEnumerable(Of T), IVB6ControlArray

        Private ReadOnly mItems As New SortedDictionary(Of Integer, T)
        Private mForm As Object
        Private mName As String
        Private ReadOnly mSinks As New List(Of ArrayEventSink)

        Public Sub New(ByVal ParamArray items() As T)
            If items Is Nothing Then Return
            Dim position As Integer = 0
            For Each item As T In items
                If item IsNot Nothing Then
                    Dim idx As Integer = IndexFromName(ElementName(item))
                    If idx < 0 OrElse mItems.ContainsKey(idx) Then idx = position
                    mItems(idx) = item
                    Register(item)
                End If
                position += 1
            Next
        End Sub

        ' arr(i): the element whose name ends in _i. A missing index is loaded as VB6 Load arr(i) does:
        ' a copy of the lowest element, hidden, in the same container.
        Default Public ReadOnly Property Item(ByVal Index As Integer) As T
            Get
                Dim v As T = Nothing
                If mItems.TryGetValue(Index, v) Then Return v
                Return LoadElement(Index)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return mItems.Count
            End Get
        End Property

        Public Function UBound() As Integer
            Return If(mItems.Count = 0, -1, mItems.Keys.Max())
        End Function

        Public Function LBound() As Integer
            Return If(mItems.Count = 0, 0, mItems.Keys.Min())
        End Function

        Public Function Exists(ByVal Index As Integer) As Boolean
            Return mItems.ContainsKey(Index)
        End Function

        ' The index of an element of this array.
        Public Function Index(ByVal element As T) As Short
            For Each kv As KeyValuePair(Of Integer, T) In mItems
                If Object.Equals(kv.Value, element) Then Return CShort(kv.Key)
            Next
            Return -1
        End Function

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return mItems.Values.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Private Function ItemAt(ByVal index As Integer) As Object Implements IVB6ControlArray.ItemAt
            Return Me.Item(index)
        End Function

        Private Sub Register(ByVal item As T)
            VB6ControlArrays.Owners.Remove(item)
            VB6ControlArrays.Owners.Add(item, Me)
        End Sub

        ' VB6 Unload arr(i): the element leaves the array.
        Private Sub Remove(ByVal element As Object) Implements IVB6ControlArray.Remove
            For Each kv As KeyValuePair(Of Integer, T) In mItems.ToList()
                If Object.Equals(kv.Value, element) Then mItems.Remove(kv.Key)
            Next
        End Sub

        Friend Shared Function ElementName(ByVal item As Object) As String
            If TypeOf item Is Control Then Return DirectCast(item, Control).Name
            If TypeOf item Is ToolStripItem Then Return DirectCast(item, ToolStripItem).Name
            Dim p As PropertyInfo = item.GetType().GetProperty("Name", GetType(String))
            If p IsNot Nothing Then Return CStr(p.GetValue(item, Nothing))
            Return ""
        End Function

        Private Shared Function IndexFromName(ByVal name As String) As Integer
            If name Is Nothing Then Return -1
            Dim m As Match = Regex.Match(name, "_(\d+)$")
            If Not m.Success Then Return -1
            Return Integer.Parse(m.Groups(1).Value)
        End Function

        Private Function LoadElement(ByVal index As Integer) As T
            If index < 0 OrElse mItems.Count = 0 Then Throw New IndexOutOfRangeException("Control array element '" & index & "' doesn't exist")
            Dim template As T = mItems(mItems.Keys.Min())
            Dim created As T = CType(Activator.CreateInstance(template.GetType()), T)
            Dim src As Control = TryCast(template, Control)
            Dim dst As Control = TryCast(created, Control)
            If src IsNot Nothing AndAlso dst IsNot Nothing Then
                Dim baseName As String = Regex.Replace(src.Name, "_\d+$", "")
                dst.Name = baseName & "_" & index.ToString("000")
                dst.Font = src.Font
                dst.BackColor = src.BackColor
                dst.ForeColor = src.ForeColor
                dst.Size = src.Size
                dst.Location = src.Location
                dst.Text = src.Text
                dst.Enabled = src.Enabled
                dst.Visible = False
                If src.Parent IsNot Nothing Then src.Parent.Controls.Add(dst)
            ElseIf TypeOf template Is ToolStripItem Then
                Dim s As ToolStripItem = DirectCast(CObj(template), ToolStripItem)
                Dim d As ToolStripItem = DirectCast(CObj(created), ToolStripItem)
                d.Name = Regex.Replace(s.Name, "_\d+$", "") & "_" & index.ToString("000")
                d.Text = s.Text
                d.Visible = False
                If s.Owner IsNot Nothing Then s.Owner.Items.Insert(s.Owner.Items.IndexOf(s) + 1, d)
            End If
            mItems(index) = created
            Register(created)
            If mForm IsNot Nothing Then WireElement(index, created)
            Return created
        End Function

        ' Joins handlers <arrayName>_<Event>(ByRef Index As Short, ...) of the form to every element's events.
        Private Sub Wire(ByVal form As Object, ByVal arrayName As String) Implements IVB6ControlArray.Wire
            mForm = form
            mName = arrayName
            mHandlers = New List(Of MethodInfo)
            Dim prefix As String = mName & "_"
            Const flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
            For Each m As MethodInfo In mForm.GetType().GetMethods(flags)
                If Not m.Name.StartsWith(prefix, StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim ps() As ParameterInfo = m.GetParameters()
                If ps.Length = 0 OrElse Not (ps(0).ParameterType Is GetType(Short) OrElse ps(0).ParameterType Is GetType(Short).MakeByRefType()) Then Continue For
                mHandlers.Add(m)
            Next
            For Each kv As KeyValuePair(Of Integer, T) In mItems.ToList()
                WireElement(kv.Key, kv.Value)
            Next
        End Sub

        Private mHandlers As List(Of MethodInfo)

        Private Sub WireElement(ByVal index As Integer, ByVal element As T)
            If element Is Nothing OrElse mHandlers Is Nothing Then Return
            For Each m As MethodInfo In mHandlers
                Dim ev As EventInfo = FindEvent(element.GetType(), m.Name.Substring(mName.Length + 1))
                If ev Is Nothing Then Continue For
                Dim sink As New ArrayEventSink(mForm, m, CShort(index))
                Dim d As [Delegate] = sink.CreateHandler(ev.EventHandlerType)
                If d IsNot Nothing Then
                    ev.AddEventHandler(element, d)
                    mSinks.Add(sink)
                End If
            Next
        End Sub

        ' The VB6 event of that name: the most derived declaration (VB6 events shadow Windows Forms ones); DblClick falls back to DoubleClick.
        Private Shared Function FindEvent(ByVal t As Type, ByVal name As String) As EventInfo
            Dim ty As Type = t
            While ty IsNot Nothing
                Dim ev As EventInfo = ty.GetEvent(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.IgnoreCase Or BindingFlags.DeclaredOnly)
                If ev IsNot Nothing Then Return ev
                ty = ty.BaseType
            End While
            If String.Equals(name, "DblClick", StringComparison.OrdinalIgnoreCase) Then Return FindEvent(t, "DoubleClick")
            Return Nothing
        End Function

    End Class

    ' Calls a form's array handler with the element's index, passing on the VB6 event arguments (ByRef ones come back).
    Friend NotInheritable Class ArrayEventSink
        Private ReadOnly mTarget As Object
        Private ReadOnly mMethod As MethodInfo
        Private ReadOnly mIndex As Short

        Public Sub New(ByVal target As Object, ByVal method As MethodInfo, ByVal index As Short)
            mTarget = target
            mMethod = method
            mIndex = index
        End Sub

        Public Function CreateHandler(ByVal delegateType As Type) As [Delegate]
            Dim ps() As ParameterInfo = delegateType.GetMethod("Invoke").GetParameters()
            Dim name As String = Nothing
            If ps.Length = 0 Then
                name = "On0"
            ElseIf ps.Length = 2 AndAlso ps(0).ParameterType Is GetType(Object) AndAlso GetType(EventArgs).IsAssignableFrom(ps(1).ParameterType) Then
                name = "OnArgs"
            ElseIf ps.Length = 1 AndAlso ps(0).ParameterType Is GetType(Short).MakeByRefType() Then
                name = "OnShort1"
            ElseIf ps.Length = 2 AndAlso ps(0).ParameterType Is GetType(Short).MakeByRefType() AndAlso ps(1).ParameterType Is GetType(Short).MakeByRefType() Then
                name = "OnShort2"
            End If
            If name Is Nothing Then Return Nothing
            Return [Delegate].CreateDelegate(delegateType, Me, GetType(ArrayEventSink).GetMethod(name), False)
        End Function

        Private Function Invoke(ByVal extra() As Object) As Object()
            Dim n As Integer = mMethod.GetParameters().Length
            Dim args(n - 1) As Object
            args(0) = mIndex
            For i As Integer = 1 To n - 1
                If i - 1 < extra.Length Then args(i) = extra(i - 1) Else args(i) = CShort(0)
            Next
            Try
                mMethod.Invoke(mTarget, args)
            Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
                Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            End Try
            Return args
        End Function

        Public Sub On0()
            Invoke(New Object() {})
        End Sub

        Public Sub OnArgs(ByVal sender As Object, ByVal e As EventArgs)
            If TypeOf e Is KeyPressEventArgs Then
                Dim k As KeyPressEventArgs = DirectCast(e, KeyPressEventArgs)
                Dim r() As Object = Invoke(New Object() {CShort(AscW(k.KeyChar))})
                If r.Length > 1 Then VB6KeyArgs.Apply(k, CShort(r(1)))
            ElseIf TypeOf e Is KeyEventArgs Then
                Dim k As KeyEventArgs = DirectCast(e, KeyEventArgs)
                Dim r() As Object = Invoke(New Object() {CShort(k.KeyCode And Keys.KeyCode), VB6KeyArgs.ShiftOf(k)})
                If r.Length > 1 AndAlso CShort(r(1)) = 0 Then k.Handled = True
            ElseIf TypeOf e Is ItemCheckEventArgs Then
                Invoke(New Object() {CShort(DirectCast(e, ItemCheckEventArgs).Index)})
            Else
                Invoke(New Object() {})
            End If
        End Sub

        Public Sub OnShort1(ByRef a As Short)
            Dim r() As Object = Invoke(New Object() {a})
            If r.Length > 1 Then a = CShort(r(1))
        End Sub

        Public Sub OnShort2(ByRef a As Short, ByRef b As Short)
            Dim r() As Object = Invoke(New Object() {a, b})
            If r.Length > 1 Then a = CShort(r(1))
            If r.Length > 2 Then b = CShort(r(2))
        End Sub
    End Class

End Namespace
