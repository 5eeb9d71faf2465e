' Models surveyed points and the pieces used to write them out as survey chains. A PointValue
' takes a name and a space-separated coordinate string. It splits that string into Coors and
' grades the point as two-point, three-point, warning or error by the field count. Desc splits
' tab-joined text into a description (PD) and a comment (CM). ChainRange grows a run of
' consecutively numbered points that share a prefix, DCBucket gathers distinct descriptions and
' comments across points, and SurveyChain holds a chain's fields and point list and writes them as
' a tagged text block.
Option Strict On
Option Explicit On
Public Class PointValue
    Private _name As String = ""
    Private _point As String = ""
    ''' <summary>
    ''' Filled only by SetStatus through numPoints, so it stays Nothing when the parameterless
    ''' constructor is used.
    ''' </summary>
    Private _coors() As String = Nothing
    ''' <summary>
    ''' This default only matters for the parameterless constructor; the two-argument constructor
    ''' always recomputes it.
    ''' </summary>
    Private _status As PointStatus = PointStatus.Normal2pt
    Private _command As String = ""
    Private _zone As String = ""
    Private _role As String = ""
    Private _code As String = ""
    Private _desc As String = ""
    Private _geometry As String = ""
    Private _attribute As String = ""
    ''' <summary>
    ''' _pd and _cm are derived from Desc and change only when Desc is set.
    ''' </summary>
    Private _pd As String = ""
    Private _cm As String = ""
    Sub New()
    End Sub
    Public Sub New(ByVal Pointname As String, ByVal Pointstr As String)
        ' PointString must be set before SetStatus, because numPoints splits it to count
        ' coordinates.
        Me.PointString = Pointstr
        Me.Name = Pointname
        Me.SetStatus()
    End Sub
    ''' <summary>
    ''' Maps the coordinate count to a status: two or three fields are normal, one is a warning, and
    ''' zero or more than three, such as "1 2 3 4", is an error.
    ''' </summary>
    Private Sub SetStatus()
        Select Case numPoints()
            Case 0
                _status = PointStatus.Error
            Case 1
                _status = PointStatus.Warning
            Case 2
                _status = PointStatus.Normal2pt
            Case 3
                _status = PointStatus.Normal3pt
            Case Else
                _status = PointStatus.Error
        End Select
    End Sub
    Public Property Attribute() As String
        Get
            Return _attribute
        End Get
        Set(ByVal Value As String)
            _attribute = Value
        End Set
    End Property
    Public Property Code() As String
        Get
            Return _code
        End Get
        Set(ByVal Value As String)
            _code = Value
        End Set
    End Property
    Public Property Command() As String
        Get
            Return _command
        End Get
        Set(ByVal Value As String)
            _command = Value
        End Set
    End Property

    Public ReadOnly Property Coors() As String()
        Get
            Return _coors
        End Get
    End Property
    Public Property Desc() As String
        Get
            Return _desc
        End Get
        Set(ByVal Value As String)
            _desc = Value
            ' PD falls back to the whole text and CM to empty, so text without a tab keeps PD
            ' equal to Desc. With "fence", a tab and "old", PD is "fence" and CM is "old"; any
            ' fields after a second tab are dropped.
            _pd = _desc
            _cm = ""
            Try
                Dim s() As String = Split(_desc, Chr(9))
                _pd = s(0)
                If s.Length > 1 Then
                    _cm = s(1)
                End If
            Catch
            End Try
        End Set
    End Property
    Public Property Geometry() As String
        Get
            Return _geometry
        End Get
        Set(ByVal Value As String)
            _geometry = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property
    Public Property PointString() As String
        Get
            Return _point
        End Get
        Set(ByVal Value As String)
            _point = Value
        End Set
    End Property

    Public Property Role() As String
        Get
            Return _role
        End Get
        Set(ByVal Value As String)
            _role = Value
        End Set
    End Property
    Public ReadOnly Property Status() As PointStatus
        Get
            Return _status
        End Get
    End Property
    ''' <summary>
    ''' Splits on single spaces, so doubled spaces add empty fields that still count: "1  2" gives
    ''' three fields and Normal3pt. It also stores the fields in _coors as a side effect.
    ''' </summary>
    Private Function numPoints() As Integer
        Try
            _coors = Split(PointString)
            ' An empty string splits into one empty field, which is no coordinate.
            If PointString = "" Then Return 0
            Return Coors.Length
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Property Zone() As String
        Get
            Return _zone
        End Get
        Set(ByVal Value As String)
            _zone = (Value)
        End Set
    End Property
    Public ReadOnly Property PD() As String
        Get
            Return _pd
        End Get
    End Property
    Public ReadOnly Property CM() As String
        Get
            Return _cm
        End Get
    End Property
    ''' <summary>
    ''' Tracks a run of point names such as CP12, CP13 and CP14 as one prefix with a low and high
    ''' number, so a chain can list the run as "CP12-14".
    ''' </summary>
    Public Class ChainRange
        Private _prefix As String = ""
        Private _lo As Integer = 0
        Private _hi As Integer
        Private _name As String = ""
        Public Sub New()
        End Sub
        ''' <summary>
        ''' _name keeps the full name because SplitPrefixNum takes p by reference and cuts it down
        ''' to its prefix before it is stored in Prefix. For "CP12", Lo and Hi become 12 and Prefix
        ''' becomes "CP".
        ''' </summary>
        Public Sub New(ByVal p As String)
            _name = p
            Lo = SplitPrefixNum(p)
            Hi = Lo
            Prefix = p
        End Sub
        Public Property Prefix() As String
            Get
                Return _prefix
            End Get
            Set(ByVal Value As String)
                _prefix = Value
            End Set
        End Property
        Public Property Lo() As Integer
            Get
                Return _lo
            End Get
            Set(ByVal Value As Integer)
                _lo = Value
            End Set
        End Property
        Public Property Hi() As Integer
            Get
                Return _hi
            End Get
            Set(ByVal Value As Integer)
                _hi = Value
            End Set
        End Property
        Private Function StartPoint() As String
            Return Prefix & Lo
        End Function
        Private Function EndPoint() As String
            Return Prefix & Hi
        End Function
        ''' <summary>
        ''' Gives "CP12-15" for a run and the point's own name for a single point. An empty
        ''' prefix, as from an empty name, gives "".
        ''' </summary>
        Public ReadOnly Property Range() As String
            Get

                ' Hi only exceeds Lo after Break has accepted at least one following point.
                If Not Prefix = "" Then
                    If Hi > Lo Then
                        Return Prefix & Lo.ToString & "-" & Hi.ToString
                    Else
                        Return _name
                    End If
                End If

                Return ""
            End Get
        End Property
        ''' <summary>
        ''' If point's prefix doesn't match or integer is skipped, return true
        ''' </summary>
        ''' 
        ''' <remarks>return true if chain is broken</remarks>
        Public Function Break(ByVal p As String) As Boolean

            ' p is passed by reference, so after this call it holds only the prefix, which the
            ' next test compares. A run at CP12 given "CP13" passes both tests and moves Hi to 13;
            ' "CP15" or "DP13" ends the run and leaves Hi unchanged.
            If Not SplitPrefixNum(p) = Hi + 1 Then
                Return True
            End If

            If Not p = Prefix Then
                Return True
            End If

            Hi += 1
            Return False

        End Function
        ''' <summary>
        ''' Scans from the end for the last non-digit, sets s1 to everything up to it and returns
        ''' the trailing digits as a number. A name of only digits, or an empty one, never reaches
        ''' the return, so it gives 0 and leaves s1 unchanged. A name with no trailing digits makes
        ''' CInt fail on an empty string, giving -1 with s1 left whole.
        ''' </summary>
        Private Function SplitPrefixNum(ByRef s1 As String) As Integer
            Dim s As String = s1

            Dim idx As Integer = -1
            Try
                For i As Integer = s.Length - 1 To 0 Step -1
                    If Not Char.IsDigit(s.Chars(i)) Then
                        s1 = s.Substring(0, i + 1)
                        Return CInt(s.Substring(i + 1))
                    End If
                Next
            Catch ex As Exception
                Return -1
            End Try

        End Function

    End Class
    ''' <summary>
    ''' Collects the distinct descriptions and comments of many tab-joined texts, each list joined
    ''' with " - " in the order first seen.
    ''' </summary>
    Public Class DCBucket
        Private _cm As String = ""
        Private _ds As String = ""
        ''' <summary>
        ''' Used only as sets of strings already added; the stored count values are never read.
        ''' </summary>
        Private _slcm As New SortedList
        Private _slds As New SortedList
        Private _comments As String = ""
        Private _descriptions As String = ""
        Public Sub New()
            _comments = ""
            _descriptions = ""
        End Sub
        Private Sub SplitDC(ByVal s As String)
            _cm = ""
            _ds = ""
            Try
                ' The part before the first tab is the description and the part after it is the
                ' comment, both trimmed.
                Dim x() As String = Split(s, Chr(9))
                _ds = Trim(x(0))
                If x.Length > 0 Then
                    _cm = Trim(x(1))
                End If
            Catch
            End Try
        End Sub
        ''' <summary>
        ''' Feeding "A" tab "x", then "B" tab "x", then "A" tab "y" gives Descriptions "A - B" and
        ''' Comments "x - y".
        ''' </summary>
        Public Sub Concatenate(ByVal s As String)
            Me.SplitDC(s)
            Try
                ' Empty parts are skipped, and a value already in the set is not added again.
                If Not _ds = "" Then
                    If Not _slds.Contains(_ds) Then
                        If Trim(_descriptions) = "" Then
                            _descriptions = _ds
                        Else
                            _descriptions = _descriptions & " - " & _ds
                        End If

                        _slds.Add(_ds, _slds.Count)
                    End If
                End If

            Catch ex As Exception
            End Try

            Try
                If Not _cm = "" Then
                    If Not _slcm.Contains(_cm) Then
                        If Trim(_comments) = "" Then
                            _comments = _cm
                        Else
                            _comments = _comments & " - " & _cm
                        End If

                        _slcm.Add(_cm, _slcm.Count)
                    End If
                End If
            Catch ex As Exception
            End Try

        End Sub
        Public ReadOnly Property Comments() As String
            Get
                Return Trim(_comments)
            End Get
        End Property
        Public ReadOnly Property Descriptions() As String
            Get
                Return Trim(_descriptions)
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Holds one chain's header fields and its ordered point list for output by Write.
    ''' </summary>
    Public Class SurveyChain
        Private _name As String = ""
        Private _sta As String = ""
        Private _zone As String = ""
        Private _attr As String = ""
        Private _code As String = ""
        Private _points As New List(Of String)
        Private _description As String = ""
        Private _comments As String = ""

        Public Sub New(ByVal ChainName As String)
            Me.Name = ChainName
        End Sub

        Property Attr() As String
            Get
                Return _attr
            End Get
            Set(ByVal Value As String)
                _attr = Value
            End Set
        End Property
        Property Code() As String
            Get
                Return _code
            End Get
            Set(ByVal Value As String)
                _code = Value
            End Set
        End Property

        Property Comments() As String
            Get
                Return _comments
            End Get
            Set(ByVal Value As String)
                _comments = Value
            End Set
        End Property
        Property Description() As String
            Get
                Return _description
            End Get
            Set(ByVal Value As String)
                _description = Value
            End Set
        End Property
        Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal Value As String)
                _name = Value
            End Set
        End Property
        ''' <summary>
        ''' The setter takes the caller's list itself, so later changes to that list show up in
        ''' Write.
        ''' </summary>
        Property Points() As List(Of String)
            Get
                Return _points
            End Get
            Set(ByVal Value As List(Of String))
                _points = Value
            End Set
        End Property
        Property Sta() As String
            Get
                Return _sta
            End Get
            Set(ByVal Value As String)
                _sta = Value
            End Set
        End Property
        Property Zone() As String
            Get
                Return _zone
            End Get
            Set(ByVal Value As String)
                _zone = Value
            End Set
        End Property

        ''' <summary>
        ''' Writes one chain block to sw without flushing or closing it. JN and AN are always
        ''' written as 0, and the DS and CM lines appear only when they are non-empty.
        ''' </summary>
        Sub Write(ByVal sw As IO.StreamWriter)
            sw.WriteLine("*** SURVEY CHAIN ***")
            sw.WriteLine("CN: " & Name)
            sw.WriteLine("ST: " & Sta)
            sw.WriteLine("ZN: " & Zone)
            sw.WriteLine("JN: 0")
            sw.WriteLine("AT: " & Attr)
            sw.WriteLine("FC: " & Code)
            sw.WriteLine("AN: 0")

            ' Points are joined with ",", and before each separator and at the end, spaces and
            ' commas are trimmed from both ends of the text built so far. Points {"CP12-15",
            ' "CP20"} give "CP12-15,,CP20". An empty point adds no extra separator, so {"A", "",
            ' "B"} gives "A,,B".
            Dim s As String = ""
            Dim chrs As String = " ,"
            For i As Integer = 0 To Points.Count - 1
                If i > 0 Then
                    If Not s = "" Then
                        s = s.Trim(chrs.ToCharArray)
                    End If
                    s &= ",,"
                End If

                s &= Points(i)
            Next
            If Not s = "" Then
                s = s.Trim(chrs.ToCharArray)
            End If
            sw.WriteLine("CP: " & s)
            If Not Description = "" Then
                sw.WriteLine("DS: " & Description)
            End If
            If Not Comments = "" Then
                sw.WriteLine("CM: " & Comments)
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Error is bracketed because it is a Visual Basic keyword.
    ''' </summary>
    Public Enum PointStatus
        Normal2pt
        Normal3pt
        Warning
        [Error]
    End Enum



End Class
