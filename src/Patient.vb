''' <summary>
''' properties of patient class. 
''' </summary>

Public Class Patient
    Inherits Object
    '---------------------------------------------------------------------------
    Public Function GetPatientName(ByVal pat As Patient, Optional ByVal incTitle As Boolean = True) As String
        ' Passes the patient's name parts to the string overload below in title, first, middle,
        ' last order; incTitle False drops the title.
        Return GetPatientName(pat.Title, pat.FirstName, pat.MiddleInitial, pat.LastName, incTitle)
    End Function
    Public Function GetPatientNameWithNick(ByVal title As String, ByVal fname As String, ByVal nick As String, ByVal mname As String, ByVal lname As String, Optional ByVal incTitle As Boolean = True)
        Dim fullname As String

        ' A preferred name is shown in parentheses after the first name, e.g. "Mr John (Jack) A
        ' Smith"; a blank or whitespace-only nick is left out.
        If Trim(nick) <> "" Then
            fullname = (title + " " + fname + " (" + nick + ") " + mname + " " + lname)
        Else
            fullname = (title + " " + fname + " " + mname + " " + lname)
        End If

        ' Empty parts leave runs of spaces, e.g. "Mr John  Smith" with no middle name, and
        ' removeMultiBlanks collapses them.
        Return removeMultiBlanks(fullname)
    End Function
    Public Function GetPatientName(ByVal title As String, ByVal fname As String, ByVal mname As String, ByVal lname As String, Optional ByVal incTitle As Boolean = True)
        Dim fullname As String

        If incTitle Then
            fullname = (title + " " + fname + " " + mname + " " + lname)
        Else
            fullname = fname + " " + mname + " " + lname
        End If

        Return removeMultiBlanks(fullname)
    End Function
    ''' <summary>
    ''' Splits on single spaces, keeps only the non-blank pieces and joins them with one space, so "
    ''' Mr John   Smith " becomes "Mr John Smith".
    ''' </summary>
    Public Function removeMultiBlanks(ByVal str As String) As String
        str = Trim(str)
        Dim doneName As String = ""

        Dim names() As String = str.Split(" "c)

        For Each nameItem As String In names
            If Trim(nameItem) <> "" Then
                doneName = doneName + nameItem + " "
            End If
        Next

        Return doneName.Trim(" "c, ","c) 'Rem  removes trailing commas or blanks at beginning or end of string str
    End Function
    '=========================================================================


    '---------------------------------------------------------------------------

    Public Event ReLoaded As EventHandler

    ''' <summary>
    ''' Starts a patient with IsNew True, ID, FamilyID and PatientNumber at -1 and an empty Name.
    ''' DOB starts at DateTime.MinValue, which equals New Date, so IsValid stays False until a birth
    ''' date is set.
    ''' </summary>
    Sub New()
        MyBase.New()
        m_ID = -1
        m_FID = -1
        m_isInactive = False
        m_isHead = False
        m_PatNumber = -1
        m_DNACount = 0
        m_APPCount = 0
        m_isNew = True
        m_name = New Name
        m_DOB = DateTime.MinValue
    End Sub

    ''' <summary>
    ''' Runs the default constructor first, then marks the patient as existing (IsNew False) with
    ''' the given ID, without setting the dirty flag.
    ''' </summary>
    Public Sub New(ByVal id As Integer)
        Me.New()
        m_isNew = False
        m_ID = id
    End Sub

#Region " Class private Member Variables "

    Private m_ID As Integer
    Private m_FID As Integer
    Private m_medicare As String
    Private m_medicare_validto As Date
    Private m_name As Name
    Private m_DOB As Date
    Private m_sex As String
    ''' <summary>
    ''' Set by the setters below when a value changes; isDirty also folds in the Name's own flag.
    ''' </summary>
    Private m_isDirty As Boolean
    Private m_isInactive As Boolean

    Private m_isNew As Boolean
    Private m_isHead As Boolean

    Private m_PatNumber As Int32
    Private m_DNACount As Int32
    Private m_APPCount As Int32

    'management properties
    Private mvarIsSelected As Boolean

    'NextDateRecall
    Private m_NextDateReminder, m_NextDateRecall As Date

#End Region

#Region " Properties "
    Private m_medicareExt As String
    Protected m_deceased As Boolean
    Protected m_fileNo As String
    Private m_DeceasedDate As DateTime
    ''' <summary>
    ''' Changed only through setHasCurrentReminders and exposed read-only by HasCurrentReminders.
    ''' </summary>
    Private m_HasCurrentReminders As Boolean

    '   this next reminder is only used on a CRUD form where its value is got via a xtable query at creation/load time
    Public Property NextDateReminder() As Date
        Get
            Return m_NextDateReminder
        End Get
        Set(ByVal Value As Date)
            Me.m_NextDateReminder = Value
        End Set
    End Property

    Public Property NextDateRecall() As Date
        Get
            Return m_NextDateRecall
        End Get
        Set(ByVal Value As Date)
            Me.m_NextDateRecall = Value
        End Set
    End Property
    Public Function ApptHasRecall(ByVal appdate As Date) As Boolean
        Dim NextRecall As Boolean
        ' The appointment's time of day is dropped before comparing. Example: with a recall on 1
        ' Mar, an appointment on 5 Mar gives True and one on 28 Feb gives False. An unset recall
        ' (Nothing, the default Date) always gives False.
        If (appdate.Date < NextDateRecall) OrElse NextDateRecall = Nothing Then
            NextRecall = False
        Else
            NextRecall = True
        End If
        Return NextRecall
    End Function
    Public Overridable Property IsNew() As Boolean
        Get
            Return Me.m_isNew
        End Get
        Set(ByVal Value As Boolean)
            Me.m_isNew = Value
        End Set
    End Property
    Public Overridable Property IsHead() As Boolean
        Get
            Return Me.m_isHead
        End Get
        Set(ByVal Value As Boolean)
            Me.m_isHead = Value
        End Set
    End Property


    Public Property ID() As Integer
        Get
            Return Me.m_ID
        End Get
        Set(ByVal Value As Integer)
            ' Only a different value is stored and marks the patient dirty; the numeric, date and
            ' Boolean setters below follow the same rule.
            If Value <> ID Then
                Me.m_ID = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property

    Public Property FamilyID() As Integer
        Get
            Return Me.m_FID
        End Get
        Set(ByVal Value As Integer)
            If Value <> Me.m_FID Then
                Me.m_FID = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property

    Public Property PatientNumber() As Integer
        Get
            Return Me.m_PatNumber
        End Get
        Set(ByVal Value As Integer)
            If Value <> Me.m_PatNumber Then
                Me.m_PatNumber = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property

    Property medicare() As String
        Get
            Return Me.m_medicare
        End Get
        Set(ByVal Value As String)
            ' The compare ignores case, so a change of letter case alone is not stored and does
            ' not mark the patient dirty.
            If StrComp(Me.m_medicare, Value, CompareMethod.Text) <> 0 Then
                Me.m_medicare = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property

    Public Property medicareExt() As String
        Get
            Return Me.m_medicareExt
        End Get
        Set(ByVal Value As String)
            If StrComp(Me.m_medicareExt, Value, CompareMethod.Text) <> 0 Then
                ' Strips one leading zero, so "05" becomes "5" and "007" becomes "07"; a lone "0"
                ' is stored as "0".
                If Value.StartsWith("0") Then
                    If Value.Length = 1 Then
                        Value = 0
                    Else
                        Value = Value.Substring(1)
                    End If
                End If
                Me.m_medicareExt = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property

    Public Property medicare_ValidTo() As DateTime
        Get
            Return Me.m_medicare_validto
        End Get
        Set(ByVal Value As DateTime)
            Me.m_medicare_validto = Value
        End Set
    End Property

    Property name() As Name
        Get
            Return Me.m_name
        End Get
        Set(ByVal Value As Name)
            ' Reference comparison: assigning the same Name object is no change, while any other
            ' Name object, even one with equal fields, marks the patient dirty.
            If Value IsNot Me.m_name Then
                Me.m_name = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property

    Property DOB() As DateTime
        Get
            Return Me.m_DOB
        End Get
        Set(ByVal Value As DateTime)
            If Value <> DOB Then
                Me.m_DOB = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property

    Property sex() As String
        Get
            Return Me.m_sex
        End Get
        Set(ByVal Value As String)
            If StrComp(Me.m_sex, Value, CompareMethod.Text) <> 0 Then
                Me.m_sex = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property

    Public Property isInactive() As Boolean
        Get
            Return Me.m_isInactive
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_isInactive <> Value Then
                Me.m_isInactive = Value
                Me.m_isDirty = True
            End If
        End Set
    End Property

    Property IsSelected() As Boolean
        Get
            Return Me.mvarIsSelected
        End Get
        Set(ByVal Value As Boolean)
            ' Selection changes never mark the patient dirty.
            If Me.mvarIsSelected <> Value Then
                Me.mvarIsSelected = Value
            End If
        End Set
    End Property
    Public Property Deceased() As Boolean
        Get
            Return Me.m_deceased
        End Get
        Set(ByVal Value As Boolean)
            If Value <> Deceased Then
                '   only inactivate if being set as deceased. If being unset as deceased then dont change inactivestate
                If Value = True Then isInactive = True
                m_deceased = Value
                makeDirty()
            End If
        End Set
    End Property

    Public Property DeceasedDate() As DateTime
        Get
            Return Me.m_DeceasedDate
        End Get
        Set(ByVal Value As DateTime)
            If Value <> DeceasedDate Then
                m_DeceasedDate = Value
                makeDirty()
            End If
        End Set
    End Property

    Public Property fileNo() As String
        Get
            Return Me.m_fileNo
        End Get
        Set(ByVal Value As String)
            ' Compared against the stored value ignoring case, then stored upper-cased, so "ab12"
            ' over "AB12" is no change and "ab13" is stored as "AB13".
            If StrComp(Value, fileNo, CompareMethod.Text) <> 0 Then
                m_fileNo = UCase(Value)
                makeDirty()
            End If
        End Set
    End Property

    Public Property DNACount() As Integer
        Get
            Return Me.m_DNACount
        End Get
        Set(ByVal Value As Integer)
            If Value <> Me.m_DNACount Then
                Me.m_DNACount = Value
                makeDirty()
            End If
        End Set
    End Property

    Public Property APPCount() As Integer
        Get
            Return Me.m_APPCount
        End Get
        Set(ByVal Value As Integer)
            If Value <> Me.m_APPCount Then
                Me.m_APPCount = Value
                makeDirty()
            End If
        End Set
    End Property


    Private m_PatientBillType As String
    Private m_PatientAgencyCode As String
    Public Property PatientBillType() As String
        Get
            Return Me.m_PatientBillType
        End Get
        Set(ByVal Value As String)
            ' This setter and the next three mark the patient dirty on every assignment, even when
            ' the value is unchanged, unlike the compare-first setters above.
            m_PatientBillType = Value
            makeDirty()
        End Set
    End Property
    Public Property PatientAgencyCode() As String
        Get
            Return Me.m_PatientAgencyCode
        End Get
        Set(ByVal Value As String)
            m_PatientAgencyCode = Value
            makeDirty()
        End Set
    End Property

    Private m_nextOfKin As String
    Private m_nextOfKinPhone As String
    Public Property NextOfKin() As String
        Get
            Return Me.m_nextOfKin
        End Get
        Set(ByVal Value As String)
            m_nextOfKin = Value
            makeDirty()
        End Set
    End Property
    Public Property NextOfKinPhone() As String
        Get
            Return Me.m_nextOfKinPhone
        End Get
        Set(ByVal Value As String)
            m_nextOfKinPhone = Value
            makeDirty()
        End Set
    End Property

    Public Overridable ReadOnly Property isDirty() As Boolean
        Get
            ' Folds the Name's dirty flag into the patient's own, so an edited name makes the
            ' patient dirty. The result sticks: Patient.clearDirty resets only the patient's flag,
            ' and the next read sets it again while the Name is still dirty, so Name.clearDirty
            ' must be called as well.
            Me.m_isDirty = Me.m_isDirty Or m_name.isDirty
            Return Me.m_isDirty
        End Get
    End Property

    Public Overridable ReadOnly Property Title() As String
        Get
            ' Read-only views of the Name's fields; edits go through the name property.
            Return name.title
        End Get
    End Property

    Public Overridable ReadOnly Property LastName() As String
        Get
            Return name.lastName
        End Get
    End Property

    Public Overridable ReadOnly Property FirstName() As String
        Get
            Return name.firstName
        End Get
    End Property

    Public Overridable ReadOnly Property MiddleInitial() As String
        Get
            Return name.middleInitial
        End Get
    End Property

    Public Overridable ReadOnly Property IsValid() As Boolean
        Get
            ' CChar takes the first character of sex, so a value such as "M" or "Male" passes.
            ' First and last names must be non-blank, and DOB must differ from New Date, which is
            ' also the value the constructor gives it.
            Return (Char.IsLetter(CChar(sex)) _
                    AndAlso Not (name.firstName Is Nothing Or Trim(name.firstName) = "") _
                    AndAlso Not (name.lastName Is Nothing Or Trim(name.lastName) = "") _
                    AndAlso DOB <> New Date)
        End Get
    End Property

    Public ReadOnly Property HasCurrentReminders As Boolean
        Get
            Return m_HasCurrentReminders
        End Get
    End Property

    ''' <summary>
    ''' Protected Friend, so only code in this assembly or a derived class can set the flag that
    ''' HasCurrentReminders reads.
    ''' </summary>
    Protected Friend Sub setHasCurrentReminders(ByVal b As Boolean)
        m_HasCurrentReminders = b
    End Sub

    Public ReadOnly Property PatientFullName() As String
        Get
            ' Uses Patient.concatName, which gives "title first middle last" with single spaces
            ' rather than the comma form of Name.concatName.
            Return concatName()
        End Get
    End Property



    Public ReadOnly Property StrAge() As String
        Get
            Dim i As Integer = 0
            Dim dTo As DateTime
            Dim Yr As Integer = 0
            Dim rtnint As Integer = 0

            dTo = Now
            ' Counts the calendar-month boundaries crossed, ignoring the day; Abs makes a future
            ' birth date count forward too. Example: born 15 Mar 2021, on 10 Jun 2023 DateDiff
            ' gives 27, the day check drops it to 26, and the result is "2 Yrs 2 Mths".
            Dim intAge As Integer = DateDiff(DateInterval.Month, DOB, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            intAge = Math.Abs(intAge)

            i = dTo.Day

            ' The month not yet completed is taken off before splitting into years and months.
            If (Me.DOB.Day > i) And (intAge <> 0) Then
                intAge = intAge - 1
            End If
            Yr = Math.Floor(intAge / 12)
            Dim Mths As Integer = intAge Mod 12
            ' Ages of one year or less are shown in months only. Example: born 15 Mar 2022, on 10
            ' Jun 2023 the count is 15 less 1, Yr is 1, and the result is "14 Mths".
            If Yr > 1 Then
                Return Yr.ToString & " Yrs " & Mths.ToString & " Mths"
            Else
                '   its 0 or 1yr   
                rtnint = (Yr * 12) + Mths
                Return rtnint.ToString & " Mths"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Whole years, counted up on the birth day. Example: born 20 Jun 2000, on 10 Jun 2023 this
    ''' gives 22.
    ''' </summary>
    Public ReadOnly Property Age() As Integer
        Get
            Dim i As Integer = 0
            Dim dTo As DateTime
            Dim Yr As Integer = 0
            Dim isveryold As Boolean

            dTo = Now
            ' Same month count as StrAge, split into Yr and Mths. Example: born 20 May 2000, on 10
            ' Jun 2023 this gives 277 months, Yr 23 and Mths 1, so no year is taken off.
            Dim intAge As Integer = DateDiff(DateInterval.Month, DOB, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            intAge = Math.Abs(intAge)
            Yr = Math.Floor(intAge / 12)
            Dim Mths As Integer = intAge Mod 12

            isveryold = False
            ' Above 120 years the day check uses 1 instead of today's day, so a DOB left at
            ' DateTime.MinValue (day 1) never loses a year.
            If Yr > 120 Then isveryold = True

            i = dTo.Day
            If isveryold = True Then i = 1
            ' A year is taken off only in the birth month itself (Mths 0), when the birth day has
            ' not yet come.
            If (Me.DOB.Day > i) And (Mths = 0) And (Yr > 0) Then Yr = Yr - 1

            Return Yr
        End Get
    End Property

    Public ReadOnly Property GetDisplayLabel As String
        Get
            ' Gives e.g. "John Smith  M 42y", with two spaces before sex.
            Return FirstName & " " & LastName & "  " & sex & " " & Age & "y"
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Protected Friend, so derived classes and code in this assembly can flag changes that bypass
    ''' the setters.
    ''' </summary>
    Protected Friend Sub makeDirty()
        Me.m_isDirty = True
    End Sub

    ''' <summary>
    ''' Lets outside code raise ReLoaded, since an event can only be raised from inside its own
    ''' class.
    ''' </summary>
    Public Sub InvokeReloaded()
        RaiseEvent ReLoaded(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Resets only the patient's own flag; see isDirty for the Name's flag.
    ''' </summary>
    Public Overridable Sub clearDirty()
        m_isDirty = False
    End Sub

    ''' <summary>
    ''' Passes Name.prefName as the nick, giving e.g. "Mr John (Jack) A Smith".
    ''' </summary>
    Public Function concatNameWithNick() As String
        '  Returns String that is delimited appropirately for display
        Return GetPatientNameWithNick(Me.Title, Me.FirstName, Me.name.prefName, Me.MiddleInitial, Me.LastName)
    End Function

    Public Function concatName() As String
        ' Returns String that is delimited appropirately for display
        Return GetPatientName(Me)
    End Function

    ''' <summary>
    ''' Same as concatName without the title, e.g. "John A Smith".
    ''' </summary>
    Public Function concatNameLessTitle() As String
        ' Returns String that is delimited appropirately for display
        Return GetPatientName(Me, False)
    End Function

    ''' <summary>
    ''' Friend, so only code in this assembly can call it. Unlike the IsHead setter it cannot clear
    ''' the flag, and neither of them marks the patient dirty.
    ''' </summary>
    Friend Sub setAsHead()
        Me.m_isHead = True
    End Sub

#End Region

End Class
