''' <summary>
''' Holds one schedule row's values: a lock flag, start time, item and event numbers, a name, two
''' dance lists, round, entry, heat and recall counts, a qualifier flag, a parent reference and an
''' all-back flag. The constructor fills every field in one call, and the properties then read and
''' write them. Several numbers are exposed twice: an i-prefixed Integer property for the raw value
''' and a String property that formats it for display, going blank when the row has no dances or no
''' event number. Recall also reads frmTimetable.MaxInFinal on every get, so its text can change
''' without this object changing.
''' </summary>
Public Class TimetableClass
    Private _Locked As Boolean
    Private _LongTime As Date
    Private _Item As Integer
    Private _Number As Integer
    Private _Name As String
    Private _Dances As String
    Private _FinalDances As String
    Private _Round As Integer
    Private _Entries As Integer
    Private _Heats As Integer
    Private _Recall As Integer
    Private _Qualifier As Boolean
    Private _Parent As String
    Private _AllBackRound As Boolean

    ''' <summary>
    ''' Parameter order differs from field order (Item before Time, Entries before Round before
    ''' Recall before Heats), so positional callers must follow this signature; AllBack defaults to
    ''' False for ordinary rounds.
    ''' </summary>
    Public Sub New(ByVal Locked As Boolean, ByVal Item As Integer, _
                                                   ByVal Time As DateTime, _
                                                   ByVal Number As Integer, _
                                                   ByVal Name As String, _
                                                   ByVal Dances As String, _
                                                   ByVal FinalDances As String, _
                                                   ByVal Entries As Integer, _
                                                   ByVal Round As Integer, _
                                                   ByVal Recall As Integer, _
                                                   ByVal Heats As Integer, _
                                                   ByVal Qualifier As Boolean, _
                                                   ByVal Parent As Integer, _
                                                   Optional ByVal AllBack As Boolean = False)
        _Locked = Locked
        _LongTime = Time
        _Item = Item
        _Number = Number
        _Name = Name
        _Dances = Dances
        _FinalDances = FinalDances
        _Entries = Entries
        _Round = Round
        _Recall = Recall
        _Heats = Heats
        _Qualifier = Qualifier
        ' Parent arrives as an Integer but is kept as decimal text, e.g. 12 becomes "12" and 0
        ' becomes "0" rather than blank.
        _Parent = Parent.ToString()
        _AllBackRound = AllBack
    End Sub

    Public Property Locked() As Boolean
        Get
            Locked = _Locked
        End Get
        Set(ByVal Value As Boolean)
            _Locked = Value
        End Set
    End Property

    Public Property LongTime() As Date
        Get
            LongTime = _LongTime
        End Get
        Set(ByVal Value As Date)
            _LongTime = Value
        End Set
    End Property

    Public Property iItem() As Integer
        Get
            iItem = _Item
        End Get
        Set(ByVal value As Integer)
            _Item = value
        End Set
    End Property

    Public ReadOnly Property Item() As String
        Get
            ' Zero or negative items display blank, e.g. 0 gives "" while 7 gives "7".
            Item = If(_Item > 0, _Item.ToString(), "")
        End Get
    End Property

    Public ReadOnly Property Time() As String
        Get
            ' The 24-hour format keeps leading zeros and drops the date, e.g. 9:05 pm shows as
            ' "21:05".
            Time = _LongTime.ToString("HH:mm")
        End Get
    End Property

    Public Property Number() As Integer
        Get
            Number = _Number
        End Get
        Set(ByVal Value As Integer)
            _Number = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Name = _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property

    Public Property Dances() As String
        Get
            Dances = _Dances
        End Get
        Set(ByVal Value As String)
            _Dances = Value
        End Set
    End Property

    Public Property FinalDances() As String
        Get
            FinalDances = _FinalDances
        End Get
        Set(ByVal Value As String)
            _FinalDances = Value
        End Set
    End Property

    Public Property iRound() As Integer
        Get
            iRound = _Round
        End Get
        Set(ByVal Value As Integer)
            _Round = Value
        End Set
    End Property

    Public ReadOnly Property Round() As String
        Get
            ' A row shows its round only when Dances has at least one character and Number is
            ' positive; And evaluates both sides, so _Dances must not be Nothing before Round,
            ' Entries or Heats is read.
            Round = If(_Dances.Length > 0 And _Number > 0, _Round.ToString(), "")
        End Get
    End Property

    Public Property iEntries() As Integer
        Get
            iEntries = _Entries
        End Get
        Set(ByVal Value As Integer)
            _Entries = Value
        End Set
    End Property
    Public ReadOnly Property Entries() As String
        Get
            Entries = If(_Dances.Length > 0 And _Number > 0, _Entries.ToString(), "")
        End Get
    End Property

    ' Use iHeats for the number
    Public Property iHeats() As Integer
        Get
            iHeats = _Heats
        End Get
        Set(ByVal Value As Integer)
            _Heats = Value
        End Set
    End Property
    Public Property Heats() As String
        Get
            Heats = If(_Dances.Length > 0 And _Number > 0, _Heats.ToString(), "")
        End Get
        Set(ByVal Value As String)
            ' The text must convert to a number; CInt rounds halves to even, so "2.5" stores 2,
            ' and non-numeric text throws InvalidCastException.
            _Heats = CInt(Value)
        End Set
    End Property

    Public Property iRecall() As Integer
        Get
            iRecall = _Recall
        End Get
        Set(ByVal Value As Integer)
            _Recall = Value
        End Set
    End Property

    Public ReadOnly Property Recall() As String
        Get
            ' The all-back flag is tested first, so "All Back" shows even on rows whose other
            ' display values are blank.
            If _AllBackRound Then
                Recall = "All Back"
            ElseIf _Dances.Length > 0 And _Number > 0 Then
                ' The limit is read from frmTimetable on each get; with an example limit of 8, 10
                ' entries show the recall count, while 6 entries show "Str Final" in round 1 and
                ' "Final" in any other round.
                If _Entries > frmTimetable.MaxInFinal Then
                    Recall = _Recall.ToString()
                Else
                    Recall = If(_Round = 1, "Str Final", "Final")
                End If
            Else
                Recall = ""
            End If
        End Get
    End Property

    Public Property Qualifier() As Boolean
        Get
            Qualifier = _Qualifier
        End Get
        Set(ByVal Value As Boolean)
            _Qualifier = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores any text unchecked, so Parent need not stay numeric after construction.
    ''' </summary>
    Public Property Parent() As String
        Get
            Parent = _Parent
        End Get
        Set(ByVal Value As String)
            _Parent = Value
        End Set
    End Property
    Public Property AllBackRound() As Boolean
        Get
            AllBackRound = _AllBackRound
        End Get
        Set(ByVal Value As Boolean)
            _AllBackRound = Value
        End Set
    End Property

End Class
