''' <summary>
''' Holds one person's title, first name, middle initial, last name and preferred name, and turns
''' them into display strings such as "title last, first, middle". Each property setter compares the
''' new text with the old one, ignoring case. Only when they differ does it store the value and
''' raise the dirty flag, which stays set until clearDirty is called; Patient reads that flag to
''' fold name edits into its own. RemakeNameLessTitle splits the comma form that concatNameLessTitle
''' writes back into a Name. Compare lets any Name instance act as an IComparer that sorts names
''' field by field. The On...Changed methods raise a field's own event and then PropertyChanged
''' carrying that field's name.
''' </summary>
Public Class Name
    Implements IComparer

    Private m_title As String
    Private m_firstName As String
    Private m_lastName As String
    Private m_middleInitial As String
    Private m_prefName As String
    ''' <summary>
    ''' Set by any setter that stores a changed value and by makeDirty; only clearDirty resets it.
    ''' </summary>
    Private m_isDirty As Boolean

    Public Event titleChanged As EventHandler
    Public Event lastNameChanged As EventHandler
    Public Event firstNameChanged As EventHandler
    Public Event middleInitialChanged As EventHandler
    Public Event prefNameChanged As EventHandler


    Public Delegate Sub PropertyChangedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)

    Public Event PropertyChanged As PropertyChangedEventHandler


    Public Sub New()

    End Sub

#Region "Properties"
    Public Property title() As String
        Get
            Return Me.m_title
        End Get
        Set(ByVal Value As String)
            ' StrComp with CompareMethod.Text ignores case, so changing "smith" to "Smith" counts
            ' as equal: the old casing is kept and the dirty flag is not raised. The other name
            ' setters follow the same rule.
            Dim isequal As Boolean = (StrComp(Me.m_title, Value, CompareMethod.Text) = 0)
            If Not isequal Then
                Me.m_title = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property
    Public Property firstName() As String
        Get
            Return Me.m_firstName
        End Get
        Set(ByVal Value As String)
            Dim isequal As Boolean = (StrComp(Me.m_firstName, Value, CompareMethod.Text) = 0)
            If Not isequal Then
                Me.m_firstName = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property
    Public Property lastName() As String
        Get
            Return Me.m_lastName
        End Get
        Set(ByVal Value As String)
            Dim isequal As Boolean = (StrComp(Me.m_lastName, Value, CompareMethod.Text) = 0)
            If Not isequal Then
                Me.m_lastName = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property
    Public Property middleInitial() As String
        Get
            Return Me.m_middleInitial
        End Get
        Set(ByVal Value As String)
            Dim isequal As Boolean = (StrComp(Me.m_middleInitial, Value, CompareMethod.Text) = 0)
            If Not isequal Then
                Me.m_middleInitial = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property
    Public Property prefName() As String
        Get
            Return Me.m_prefName
        End Get
        Set(ByVal Value As String)
            Dim isequal As Boolean = (StrComp(Me.m_prefName, Value, CompareMethod.Text) = 0)
            If Not isequal Then
                Me.m_prefName = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property
    Public ReadOnly Property isDirty() As Boolean
        Get
            Return Me.m_isDirty
        End Get
    End Property
#End Region


    '=============================================================
    Protected Sub OntitleChanged(ByVal e As EventArgs)
        ' Raises the field's own event first, then the general PropertyChanged with the field
        ' name, so listeners of either kind see the change; the four methods below follow the same
        ' pattern.
        RaiseEvent titleChanged(Me, e)
        OnPropertyChangedMethod("title")
    End Sub

    Protected Sub OnlastNameChanged(ByVal e As EventArgs)
        RaiseEvent lastNameChanged(Me, e)
        OnPropertyChangedMethod("lastName")
    End Sub

    Protected Sub OnfirstNameChanged(ByVal e As EventArgs)
        RaiseEvent firstNameChanged(Me, e)
        OnPropertyChangedMethod("firstName")
    End Sub

    Protected Sub OnmiddleInitialChanged(ByVal e As EventArgs)
        RaiseEvent middleInitialChanged(Me, e)
        OnPropertyChangedMethod("middleInitial")
    End Sub

    Protected Sub OnprefNameChanged(ByVal e As EventArgs)
        RaiseEvent prefNameChanged(Me, e)
        OnPropertyChangedMethod("prefName")
    End Sub

    Protected Sub OnPropertyChanged(ByVal e As System.ComponentModel.PropertyChangedEventArgs)
        RaiseEvent PropertyChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Wraps a property name in PropertyChangedEventArgs so each On...Changed method can raise
    ''' PropertyChanged from a plain string.
    ''' </summary>
    Private Sub OnPropertyChangedMethod(ByVal propertyname As String)
        OnPropertyChanged(New System.ComponentModel.PropertyChangedEventArgs(propertyname))
    End Sub
    '=============================================================


    '---------------------------------------------------------------------------
    Function concatName() As String
        'Returns a String that contains all the name details in a delimeted format for printing
        Dim fullname As String
        ' Produces e.g. "Dr Smith, John, A" when there is a middle initial, or "Dr Smith, John"
        ' without one.
        If Not String.IsNullOrEmpty(middleInitial) Then
            fullname = (title + " " + lastName + ", " + firstName _
                        + ", " + middleInitial)
        Else
            fullname = (title + " " + lastName + ", " + firstName)
        End If
        ' TrimEnd drops the trailing comma and space left by an empty first name, e.g. "Dr Smith,
        ' " becomes "Dr Smith". The final Trim removes the leading space left by an empty title.
        fullname = fullname.TrimEnd(","c, " "c)
        Return Trim(fullname)
    End Function
    Public Function ShortFormalName() As String
        Dim sName As String
        Try
            ' Builds e.g. "Dr J. Smith" from the first letter of the first name. Chars(0) throws
            ' on an empty or missing first name, and the Catch turns that into an empty result.
            sName = Trim((Me.title + " " + firstName.Chars(0) + ". " + Me.lastName))
        Catch
            sName = ""
        End Try
        Return sName
    End Function
    '---------------------------------------------------------------------------
    Function IndianName() As String
        ' Indian way
        Dim IndName As String
        Try
            ' Gives title, first and last name in that order with single spaces, e.g. "Dr John
            ' Smith"; Trim removes the space left by an empty title.
            IndName = Trim((Me.title + " " + firstName + " " + Me.lastName))
        Catch
            IndName = ""
        End Try
        Return IndName
    End Function
    '---------------------------------------------------------------------------
    Public Shared Function RemakeNameLessTitle(ByVal full As String) As Name
        'gets a fullname where title is not included.
        'Deivides the string by "," but as we younerstand  "," signal that the next part is LastName 
        'then FirstName and MName and then
        'then we have to disect the full name into its parts and stuff it into a new name reutrn the patient
        Dim nm() As String
        Dim numEntries As Integer
        Dim newName As New Name
        ' numEntries is the number of commas found. Zero means a bare name, 1 means "last,first",
        ' and 2 or more means "last,first,middle", with any further parts ignored.
        nm = full.Split(","c)
        numEntries = nm.Length - 1
        If numEntries = 0 Then
            'since there is no comma in full name just set firstname field to full name
            newName.firstName = full
        ElseIf numEntries = 1 Then
            ' Parts are not trimmed, so "Smith, John" gives a first name of " John" with its
            ' leading space.
            newName.lastName = nm(0)
            newName.firstName = nm(1)
        Else
            newName.lastName = nm(0)
            newName.firstName = nm(1)
            newName.middleInitial = nm(2)
        End If
        ' Any non-empty part assigned through a setter marks the returned Name dirty.
        Return newName
    End Function
    '---------------------------------------------------------------------------
    Function concatNameLessTitle() As String
        ' Returns a String that contains all the name details in a delimeted format for printing
        Dim fullname As String

        ' Same layout as concatName without the title, e.g. "Smith, John, A"; this is the form
        ' RemakeNameLessTitle splits back into parts.
        If Not String.IsNullOrEmpty(middleInitial) Then
            fullname = (lastName + ", " + firstName + ", " + middleInitial)
        Else
            fullname = (lastName + ", " + firstName)
        End If
        fullname = fullname.TrimEnd(","c, " "c)
        Return Trim(fullname)
    End Function
    '---------------------------------------------------------------------------
    Public Sub clearDirty()
        Me.m_isDirty = False
    End Sub
    Public Sub makeDirty()
        Me.m_isDirty = True
    End Sub

    ''' <summary>
    ''' A Name instance serves as the comparer, e.g. Array.Sort(names, New Name). Arguments that are
    ''' not both Name objects compare as equal (0).
    ''' </summary>
    Public Function Compare(ByVal x _
                         As Object, ByVal y As Object) As Integer Implements _
                         IComparer.Compare

        If Not TypeOf (x) Is Name OrElse Not TypeOf (y) Is Name Then
            Return 0
        End If
        Dim compareResult As Integer
        Dim compareName1 As Name = DirectCast(x, Name)
        Dim compareName2 As Name = DirectCast(y, Name)

        '   sorting names
        compareResult = String.Compare(compareName1.title, _
                compareName2.title)
        If compareResult <> 0 Then
            Return compareResult  '   sort ascending 
        End If

        compareResult = String.Compare(compareName1.firstName, _
                compareName2.firstName)
        If compareResult <> 0 Then
            Return compareResult  '   sort ascending 
        End If

        compareResult = String.Compare(compareName1.lastName, _
                compareName2.lastName)
        If compareResult <> 0 Then
            Return compareResult  '   sort ascending 

        End If
        compareResult = String.Compare(compareName1.title, _
                compareName2.title)
        If compareResult <> 0 Then
            Return compareResult  '   sort ascending 
        End If
        compareResult = String.Compare(compareName1.middleInitial, _
                compareName2.middleInitial)
        If compareResult <> 0 Then
            Return compareResult '   sort ascending 
        End If

        compareResult = String.Compare(compareName1.prefName, _
            compareName2.prefName)
        If compareResult <> 0 Then Return compareResult '   sort ascending 

        Return 0

    End Function
End Class
