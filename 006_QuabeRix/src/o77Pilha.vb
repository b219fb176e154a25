''' <summary>
''' Stack of o77ObjPilha held in a Collection with a separate pointer. Pop removes the item it
''' returns, so the next Push goes on top of what is left and Count is the number of items held.
''' </summary>
Friend Class o77PilhA

    Private mElemento As o77ObjPilha
    Private mPilha As Collection
    Private mPointer As Short


    Public ReadOnly Property Count() As Short
        Get
            Count = mPilha.Count()
        End Get
    End Property
    Public ReadOnly Property Pointer() As Short
        Get
            Pointer = mPointer
        End Get
    End Property
    Public Function Pop() As o77ObjPilha
        mPointer = mPointer - 1
        If mPointer >= 0 Then
            Pop = CType(mPilha.Item(mPointer + 1), o77ObjPilha)
            mPilha.Remove(mPointer + 1)
        Else
            Pop = Nothing
        End If
    End Function
    Public Sub Push(ByVal oObj As o77ObjPilha)
        mPointer = mPointer + 1
        mPilha.Add(oObj)
    End Sub
    ''' <summary>
    ''' The constructor relies on this to create mPilha and set the pointer to 0.
    ''' </summary>
    Public Sub Limpa()
        mPilha = Nothing
        mPilha = New Collection
        mPointer = 0
    End Sub
    Private Sub Class_Initialize_VB6()
        Limpa()
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
End Class
