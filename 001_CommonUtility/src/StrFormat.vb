' Holds five shared GDI+ StringFormat objects for drawing single-line text, which differ only in
' their horizontal and vertical alignment. The module's constructor builds them once, before the
' module is first used. The read-only properties always return those same instances, so a caller
' that changes one changes it for every other caller.
Imports System.Drawing
Imports System.Windows.Forms

Public Module StrFormat


    Private _vCenteredHNear As StringFormat
    Public ReadOnly Property VCenteredHNear() As StringFormat
        Get
            Return _vCenteredHNear
        End Get
    End Property


    Private _bothCentered As StringFormat
    Public ReadOnly Property BothCentered() As StringFormat
        Get
            Return _bothCentered
        End Get
    End Property


    Private _vCentered As StringFormat
    Public ReadOnly Property VCentered() As StringFormat
        Get
            Return _vCentered
        End Get
    End Property

    Private _hCentered As StringFormat
    Public ReadOnly Property HCentered() As StringFormat
        Get
            Return _hCentered
        End Get
    End Property


    Private _vCenteredHFar As StringFormat
    Public ReadOnly Property VCenteredHFar() As StringFormat
        Get
            Return _vCenteredHFar
        End Get
    End Property

    ''' <summary>
    ''' Every format gets NoWrap and NoClip, so text stays on one line and may be drawn past its
    ''' layout rectangle.
    ''' </summary>
    Sub New()

        _vCenteredHNear = New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
        _vCenteredHNear.Alignment = StringAlignment.Near
        _vCenteredHNear.LineAlignment = StringAlignment.Center

        _bothCentered = New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
        _bothCentered.Alignment = StringAlignment.Center
        _bothCentered.LineAlignment = StringAlignment.Center

        ' Only the line alignment is set here, so horizontal alignment keeps its Near default;
        ' HCentered likewise keeps Near vertically.
        _vCentered = New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
        _vCentered.LineAlignment = StringAlignment.Center

        _hCentered = New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
        _hCentered.Alignment = StringAlignment.Center

        _vCenteredHFar = New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip)
        _vCenteredHFar.Alignment = StringAlignment.Far
        _vCenteredHFar.LineAlignment = StringAlignment.Center

    End Sub

End Module
