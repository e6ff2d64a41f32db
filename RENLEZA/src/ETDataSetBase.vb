' Holds the text lines of one printed data set together with its font, horizontal alignment,
' padding and shrink-to-fit flag, and keeps the total width and height of those lines as measured
' on the shared dg surface. The constructor creates dg on first use and sets its page unit, and
' the unit set last applies to every later measurement on dg. SetFont has to be called before
' addTextLine, which adds each line's height and keeps the widest width. recalcTextSpace rebuilds
' both totals from the stored lines.
Imports Lordalia.Presentation.Translation
Public Class ETDataSetBase
    Private _Device As SortDeviceDesignation

#Region "Properties"
    Property Device As SortDeviceDesignation
        Get
            Return _Device
        End Get
        Set(value As SortDeviceDesignation)
            _Device = value
        End Set
    End Property
#End Region


    Protected vtexts As List(Of String)
    Protected thalign As ETDataSetBase.TextAlignment
    Protected vspaceleftright As Single
    Protected vspacetopbottom As Single
    Protected vfont As Font
    Protected vfullTextHeigth As Single
    Protected vfullTextWidth As Single
    Protected vshrinktofit As Boolean

    ''' <summary>
    ''' measureUnit selects millimetres or inches for dg, and any other value leaves dg's current
    ''' page unit unchanged. Alignment starts centered and shrink-to-fit starts off.
    ''' </summary>
    Sub New(device As SortDeviceDesignation, measureUnit As PrintSettings.GraphicsUnit)
        vtexts = New List(Of String)
        If dg Is Nothing Then
            dg = dummyfrm.CreateGraphics()
        End If
        Select Case measureUnit
            Case PrintSettings.GraphicsUnit.mm
                dg.PageUnit = GraphicsUnit.Millimeter
            Case PrintSettings.GraphicsUnit.inch
                dg.PageUnit = GraphicsUnit.Inch
        End Select

        thalign = ETDataSetBase.TextAlignment.center
        vshrinktofit = False

        Me.Device = device
    End Sub

    ''' <summary>
    ''' The size is always taken in points, whatever page unit dg uses, and bold and italic combine
    ''' into one FontStyle. The old font is disposed first, so a Font obtained earlier through the
    ''' Font property must not be used afterwards.
    ''' </summary>
    Public Sub SetFont(fontname As String, size As Single, measureUnit As Integer, Optional bold As Boolean = False, Optional italic As Boolean = False)
        If vfont IsNot Nothing Then
            vfont.Dispose()
        End If
        If bold And italic Then
            vfont = New Font(fontname, size, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
        ElseIf bold Then
            vfont = New Font(fontname, size, FontStyle.Bold, GraphicsUnit.Point)
        ElseIf italic Then
            vfont = New Font(fontname, size, FontStyle.Italic, GraphicsUnit.Point)
        Else
            vfont = New Font(fontname, size, GraphicsUnit.Point)
        End If

        ' GDI+ substitutes another family when the requested one is not installed, so a differing
        ' name, in any letter case, means the font was not found.
        If String.Compare(vfont.Name, fontname, True) <> 0 Then
            Throw New Exception("Font (" & fontname & ") is not a valid font!")
        End If
    End Sub

    Public Sub addTextLine(text As String)
        If vfont Is Nothing Then Throw New Exception("Before adding Text a font must be set with eg. SetFont( ""Arial"", 12 )")

        Dim s As SizeF
        ' Empty and single-space lines are measured as "a", so a blank line still adds one line
        ' height instead of nothing. For example, "Title" measured as 20 x 5 and "" measured as
        ' "a" at 2 x 5 give fullTextWidth 20 and fullTextHeigth 10.
        If text = "" Or text = " " Then
            s = MeasureInPageUnit(dg, "a", vfont)
        Else
            s = MeasureInPageUnit(dg, text, vfont)
        End If
        If vfullTextWidth < s.Width Then vfullTextWidth = s.Width

        vfullTextHeigth += s.Height
        vtexts.Add(text)
    End Sub

    ''' <summary>
    ''' This is needed after SetFont or a page-unit change, because the totals from addTextLine keep
    ''' the sizes measured with the font and unit in force when each line was added. It also picks
    ''' up lines put straight into the Texts list.
    ''' </summary>
    Public Sub recalcTextSpace()
        vfullTextHeigth = 0
        vfullTextWidth = 0
        For Each t In vtexts
            Dim s As SizeF
            If t = "" Or t = " " Then
                s = MeasureInPageUnit(dg, "a", vfont)
            Else
                s = MeasureInPageUnit(dg, t, vfont)
            End If
            If vfullTextWidth < s.Width Then vfullTextWidth = s.Width
            vfullTextHeigth += s.Height
        Next
    End Sub

    Public Property spaceLeftRight As Single
        Get
            Return vspaceleftright
        End Get
        Set(value As Single)
            vspaceleftright = value
        End Set
    End Property

    Public Property spaceTopBottom As Single
        Get
            Return vspacetopbottom
        End Get
        Set(value As Single)
            vspacetopbottom = value
        End Set
    End Property

    Public Property FitText As Boolean
        Get
            Return vshrinktofit
        End Get
        Set(value As Boolean)
            vshrinktofit = value
        End Set
    End Property


    Public ReadOnly Property Font As Font
        Get
            Return vfont
        End Get
    End Property

    Public ReadOnly Property fullTextHeigth As Single
        Get
            Return vfullTextHeigth
        End Get
    End Property

    Public ReadOnly Property fullTextWidth As Single
        Get
            Return vfullTextWidth
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored list itself, so lines added or removed through it change no totals until
    ''' recalcTextSpace runs.
    ''' </summary>
    Public ReadOnly Property Texts As List(Of String)
        Get
            Return vtexts
        End Get
    End Property

    Public Property HoriAlign As ETDataSetBase.TextAlignment
        Get
            Return thalign
        End Get
        Set(value As ETDataSetBase.TextAlignment)
            thalign = value
        End Set
    End Property


    Public Enum TextAlignment As Integer
        left = 0
        center = 1
        right = 2
    End Enum

End Class
