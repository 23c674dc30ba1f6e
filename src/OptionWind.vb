' Partial options form that releases its designer components on dispose and holds working state
' for limit lines, masks, offsets and its own GraphOptions instance.
Imports OpenNETCF.IO, System.Xml, System.Text, System.Object, System.Math, System.Double

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class OptionWind
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose; when disposing is False, only the
        ' base dispose runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim Loading As Boolean = True

    Dim RenameFlag As Boolean = False
    ''' <summary>
    ''' VB bounds are upper indices, giving (NumLimitLines+1) by (NumLimitPoints+1) flags.
    ''' </summary>
    Dim LimEnState(GlobalConst.NumLimitLines, GlobalConst.NumLimitPoints) As Boolean
    Dim ScaleB As Integer = 0
    Dim LimitIndex As Integer = 0
    Dim LimitPage As Integer = 0
    ''' <summary>
    ''' Two entries, indices 0 and 1, each built with NumLimitPoints.
    ''' </summary>
    Dim O_Limit() As LimitDef = {New LimitDef(GlobalConst.NumLimitPoints), New LimitDef(GlobalConst.NumLimitPoints)}
    Dim LimitMask(GlobalConst.NumLimitMasks) As LimitDef

    Dim Local_Offsets() As Double
    Dim UseDefaultMask As Boolean = False

    Dim LocalOptions As New GraphOptions()


    Public Sub New()
        InitializeComponent()
    End Sub

End Class
