' Models a zone with a name, a number, a selection flag and a tag, shaped either as a rectangle or
' as a circle. Each property keeps a private field and calls a protected overridable OnXChanged
' method, which raises the matching XChanged event for listeners or derived classes. Most setters
' raise only when the value differs, but Rectangle and Tag raise on every assignment. The nested
' newCircle holds a point and a radius. Nothing in the class ties ZoneType to whether Rectangle or
' Circle is filled in.
Imports System.Drawing

Namespace Controls.Collections

  <Serializable()> Public Class Zone
    Public Event NameChanged(ByVal sender As Object, ByVal e As EventArgs)
    Dim _Name As String
    Public Event NumberChanged(ByVal sender As Object, ByVal e As EventArgs)
    Dim _Number As Integer
    Public Event RectangleChanged(ByVal sender As Object, ByVal e As EventArgs)
    Dim _Rectangle As System.Drawing.Rectangle
    Public Event CircleChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Event SelectedChanged(ByVal sender As Object, ByVal e As EventArgs)
    Dim _Selected As Boolean
    Public Event TagChanged(ByVal sender As Object, ByVal e As EventArgs)
    Dim _Tag As Object
    Public Event ZoneTypeChanged(ByVal sender As Object, ByVal e As EventArgs)
    Dim _Circle As newCircle
    Enum ZoneTypeENum
      Rectangle
      Circle
    End Enum
    ''' <summary>
    ''' ZoneType starts as Rectangle, and the Circle constructor does not change it, so a circular
    ''' zone needs ZoneType set separately.
    ''' </summary>
    Dim _ZoneType As ZoneTypeENum = ZoneTypeENum.Rectangle

#Region "Properties"
    <ComponentModel.Browsable(True), _
     ComponentModel.Category(""), _
     ComponentModel.Description("The name of this zone."), _
     ComponentModel.DefaultValue("")> _
    Public Overridable Property Name() As String
      Get
        Return _Name
      End Get
      Set(ByVal value As String)
        ' VB string equality treats Nothing and "" as equal, so assigning "" to a zone whose name
        ' is still Nothing raises no NameChanged.
        If Not value = _Name Then
          _Name = value
          OnNameChanged()
        End If
      End Set
    End Property
    Protected Overridable Sub OnNameChanged()
      RaiseEvent NameChanged(Me, New System.EventArgs)
    End Sub
    <ComponentModel.Browsable(True), _
      ComponentModel.Category(""), _
      ComponentModel.Description(""), _
      ComponentModel.DefaultValue(0)> _
    Public Overridable Property Number() As Integer
      Get
        Return _Number
      End Get
      Set(ByVal value As Integer)
        If value <> _Number Then
          _Number = value
          OnNumberChanged()
        End If
      End Set
    End Property
    Protected Overridable Sub OnNumberChanged()
      RaiseEvent NumberChanged(Me, New System.EventArgs)
    End Sub
    <ComponentModel.Browsable(True), _
      ComponentModel.Category(""), _
      ComponentModel.Description(""), _
      ComponentModel.DefaultValue(0)> _
    Public Overridable Property Rectangle() As System.Drawing.Rectangle
      Get
        Return _Rectangle
      End Get
      Set(ByVal value As System.Drawing.Rectangle)
        ' There is no equality check, so assigning the same rectangle again still raises
        ' RectangleChanged.
        _Rectangle = value
        OnRectangleChanged()
      End Set
    End Property
    Protected Overridable Sub OnRectangleChanged()
      RaiseEvent RectangleChanged(Me, New System.EventArgs)
    End Sub
    <ComponentModel.Browsable(True), _
      ComponentModel.Category(""), _
      ComponentModel.Description(""), _
      ComponentModel.DefaultValue(0)> _
    Public Overridable Property Circle() As newCircle
      Get
        Return _Circle
      End Get
      Set(ByVal value As newCircle)
        ' This compares references. A different newCircle with equal point and radius still raises
        ' CircleChanged, while editing the fields of the stored instance raises nothing.
        If Not value Is _Circle Then
          _Circle = value
          OnCircleChanged()
        End If
      End Set
    End Property
    Protected Overridable Sub OnCircleChanged()
      RaiseEvent CircleChanged(Me, New System.EventArgs)
    End Sub
    <ComponentModel.Browsable(False), _
      ComponentModel.Category(""), _
      ComponentModel.Description(""), _
      ComponentModel.DefaultValue(0)> _
    Public Overridable Property Selected() As Boolean
      Get
        Return _Selected
      End Get
      Set(ByVal value As Boolean)
        If value <> _Selected Then
          _Selected = value
          OnSelectedChanged()
        End If
      End Set
    End Property
    Protected Overridable Sub OnSelectedChanged()
      RaiseEvent SelectedChanged(Me, New System.EventArgs)
    End Sub
    <ComponentModel.Browsable(False), _
      ComponentModel.Category(""), _
      ComponentModel.Description(""), _
      ComponentModel.DefaultValue(0)> _
    Public Overridable Property ZoneType() As ZoneTypeENum
      Get
        Return _ZoneType
      End Get
      Set(ByVal value As ZoneTypeENum)
        If value <> _ZoneType Then
          _ZoneType = value
          OnZoneTypeChanged()
        End If
      End Set
    End Property
    Protected Overridable Sub OnZoneTypeChanged()
      RaiseEvent ZoneTypeChanged(Me, New System.EventArgs)
    End Sub
    <ComponentModel.Browsable(True), _
      ComponentModel.Category(""), _
      ComponentModel.Description(""), _
      ComponentModel.DefaultValue(0)> _
    Public Overridable Property Tag() As Object
      Get
        Return _Tag
      End Get
      Set(ByVal value As Object)
        ' As with Rectangle, TagChanged is raised on every assignment, even when the same object
        ' is assigned again.
        _Tag = value
        OnTagChanged()
      End Set
    End Property
    Protected Overridable Sub OnTagChanged()
      RaiseEvent TagChanged(Me, New System.EventArgs)
    End Sub
#End Region

    Public Sub New()
      'Alle Werte sind bereits das was sie sein sollen. Nichts machen.
    End Sub
    ''' <summary>
    ''' The constructors assign through the properties, so the change methods run during
    ''' construction. Only an override in a derived class can observe that, because no handler can
    ''' be attached yet.
    ''' </summary>
    Public Sub New(ByVal Name As String)
      Me.Name = Name
    End Sub
    Public Sub New(ByVal Rectangle As System.Drawing.Rectangle)
      Me.Rectangle = Rectangle
    End Sub
    Public Sub New(ByVal Name As String, ByVal Rectangle As System.Drawing.Rectangle)
      Me.Name = Name
      Me.Rectangle = Rectangle
    End Sub
    Public Sub New(ByVal Name As String, ByVal Number As Integer, ByVal Rectangle As System.Drawing.Rectangle)
      Me.Name = Name
      Me.Number = Number
      Me.Rectangle = Rectangle
    End Sub
    Public Sub New(ByVal Circle As newCircle)
      Me.Circle = Circle
    End Sub

    ''' <summary>
    ''' Point and Radius are public fields, so changing them raises no event on the owning Zone.
    ''' </summary>
    <Serializable()> Public Class newCircle
      Public Point As Point
      Public Radius As Integer

      ''' <summary>
      ''' Radius is left at 0, and Point is set to (0,0).
      ''' </summary>
      Public Sub New()
        Point = New Point
      End Sub
      Public Sub New(ByVal X As Integer, ByVal Y As Integer, ByVal Radius As Integer)
        Point = New Point(X, Y)
        Me.Radius = Radius
      End Sub

      ''' <summary>
      ''' Formats the circle as {X,Y,Radius}; for example, New newCircle(5, 7, 3) gives "{5,7,3}".
      ''' </summary>
      Public Overrides Function ToString() As String
        Return "{" & Point.X.ToString & "," & Point.Y.ToString & "," & Radius.ToString & "}"
      End Function
    End Class
  End Class
End Namespace
