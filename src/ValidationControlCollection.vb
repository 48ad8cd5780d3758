' Keeps a list of form controls to be validated, each wrapped in a ValidationControl that holds a
' display name, an error message and a Validate flag that starts as True. Entries are added
' through the Add overloads. They are found by matching the control's Name, ignoring case, in
' GetIndex, and can be read, replaced or removed either by that name or by position. Every
' name-based lookup reaches the stored control's Name member through late binding.
Option Explicit On

Public Class ValidationControlCollection
    Inherits CollectionBase

    Public Default Property Item(ByVal ListIndex As Integer) As ValidationControl
        Get
            Return CType(List(ListIndex), ValidationControl)
        End Get
        Set(ByVal Value As ValidationControl)
            List(ListIndex) = Value
        End Set
    End Property
    ''' <summary>
    ''' Looking up by control returns Nothing for a Nothing argument. For an unregistered control it
    ''' returns a new ValidationControl that is not stored, so setting properties on that result
    ''' leaves the list unchanged.
    ''' </summary>
    Public Default Property Item(ByVal pControl As Object) As ValidationControl
        Get
            If IsNothing(pControl) Then
                Return Nothing
            End If

            If GetIndex(CStr(pControl.Name)) >= 0 Then
                Return CType(List(GetIndex(CStr(pControl.Name))), ValidationControl)
            Else
                Return New ValidationControl
            End If
        End Get
        Set(ByVal Value As ValidationControl)
            ' The setter silently does nothing when the control is Nothing or is not in the list.
            If IsNothing(pControl) Then Exit Property
            If GetIndex(CStr(pControl.Name)) < 0 Then Exit Property
            List(GetIndex(CStr(pControl.Name))) = Value
        End Set
    End Property

    ''' <summary>
    ''' Scans from the start and returns the first entry whose control Name matches ignoring case,
    ''' or -1 when none does; for example "txtName" matches "TXTNAME". If names are duplicated, only
    ''' the first match is ever reached.
    ''' </summary>
    Public Function GetIndex(ByVal ControlName As String) As Integer
        Dim Index As Integer
        Index = 0
        With Me
            While Index <= .Count - 1
                If Item(Index).ControlObj.Name.ToUpper = ControlName.ToUpper Then
                    Return Index
                End If
                Index = Index + 1
            End While
        End With
        Return -1
    End Function
    ''' <summary>
    ''' The Add overloads skip Nothing and do not check for duplicates.
    ''' </summary>
    Public Sub Add(ByRef pControl As Object, ByVal pDisplayName As String)
        Dim Items As ValidationControl
        If IsNothing(pControl) Then Exit Sub
        Items = New ValidationControl
        Items.ControlObj = pControl
        Items.DisplayName = pDisplayName
        ' The default message is built from the display name, so "Customer" gives "Please enter
        ' Customer".
        Items.ErrorMessage = "Please enter " & pDisplayName
        Me.List.Add(Items)
    End Sub
    Public Sub Add(ByRef pControl As Object, ByVal pDisplayName As String, ByVal pErrorMessage As String)
        Dim Items As ValidationControl
        If IsNothing(pControl) Then Exit Sub
        Items = New ValidationControl
        Items.ControlObj = pControl
        Items.DisplayName = pDisplayName
        Items.ErrorMessage = pErrorMessage
        Me.List.Add(Items)
    End Sub
    Public Sub Add(ByRef pControl As Object)
        Dim Items As ValidationControl
        If IsNothing(pControl) Then Exit Sub
        Items = New ValidationControl
        Items.ControlObj = pControl
        ' Without a display name, the control's own Name serves as both display name and message
        ' text.
        Items.DisplayName = pControl.Name
        Items.ErrorMessage = "Please enter " + pControl.Name
        Me.List.Add(Items)
    End Sub

    Public Sub Add(ByVal pControl As ValidationControl)
        If IsNothing(pControl) Then Exit Sub
        Me.List.Add(pControl)
    End Sub
    Public Sub Remove(ByVal pControl As Object)
        Dim Index As Integer
        If IsNothing(pControl) Then Exit Sub
        Index = GetIndex(pControl.Name)
        ' Removes only the first entry with a matching name; an unknown control leaves the list
        ' unchanged.
        If Index >= 0 Then Me.List.RemoveAt(Index)
    End Sub


End Class

Public Class ValidationControl
    Private _control As Object
    Private _displayname As String
    Private _errormessage As String
    Private _validate As Boolean = True
    Property Validate() As Boolean
        Set(ByVal value As Boolean)
            _validate = value
        End Set
        Get
            Return _validate
        End Get
    End Property
    Property ControlObj() As Object
        Set(ByVal value As Object)
            _control = value
        End Set
        Get
            Return _control
        End Get
    End Property
    Property DisplayName() As String
        Set(ByVal value As String)
            _displayname = value
        End Set
        Get
            Return _displayname
        End Get
    End Property
    Property ErrorMessage() As String
        Set(ByVal value As String)
            _errormessage = value
        End Set
        Get
            Return _errormessage
        End Get
    End Property

End Class
