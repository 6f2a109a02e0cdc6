Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' The controls share one X connection; their tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives a control as a user does: the protected On* method raises the event, so the control's
''' own handler runs.
''' </summary>
Module Drive
    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Sub Raise(target As Object, method As String, e As EventArgs)
        target.GetType().GetMethod(method, Members).Invoke(target, New Object() {e})
    End Sub

    Function Mouse(x As Integer, y As Integer, Optional delta As Integer = 0) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, x, y, delta)
    End Function

    Function Part(owner As Control, name As String) As Control
        Return owner.Controls(name)
    End Function

    Function Field(owner As Object, name As String) As Object
        Return owner.GetType().GetField(name, Members).GetValue(owner)
    End Function

    ''' <summary>Ticks a designer timer, as the message loop would, until it stops itself.</summary>
    Function RunTimer(owner As Object, name As String) As Integer
        Dim timer As Timer = Field(owner, "_" & name)
        Dim ticks As Integer = 0
        While timer.Enabled AndAlso ticks < 1000
            Raise(timer, "OnTick", EventArgs.Empty)
            ticks += 1
        End While
        Return ticks
    End Function

    ''' <summary>What the control's Paint handler draws, on a transparent bitmap.</summary>
    Function Painted(c As Control) As Bitmap
        Dim b As New Bitmap(c.Width, c.Height)
        Using g As Graphics = Graphics.FromImage(b)
            Raise(c, "OnPaint", New PaintEventArgs(g, c.ClientRectangle))
        End Using
        Return b
    End Function

    Function Count(b As Bitmap, test As Func(Of Color, Boolean)) As Integer
        Dim n As Integer = 0
        For x As Integer = 0 To b.Width - 1
            For y As Integer = 0 To b.Height - 1
                If test(b.GetPixel(x, y)) Then n += 1
            Next
        Next
        Return n
    End Function

    Function IsRed(c As Color) As Boolean
        Return c.A > 0 AndAlso c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60
    End Function

    Function IsLime(c As Color) As Boolean
        Return c.A > 0 AndAlso c.G > 200 AndAlso c.R < 60 AndAlso c.B < 60
    End Function

    Function IsBlue(c As Color) As Boolean
        Return c.A > 0 AndAlso c.B > 200 AndAlso c.R < 60 AndAlso c.G < 60
    End Function
End Module

Public Class DemoMarkTests
    <Fact>
    Sub EveryControlDrawsTheRedDemoMarkWithoutThePassword()
        Assert.True(Count(Painted(New _CheckBox), AddressOf IsRed) > 20)
        Assert.True(Count(Painted(Part(New Slider, "Regulator")), AddressOf IsRed) > 20)
        Assert.True(Count(Painted(Part(New Gauge, "Knob")), AddressOf IsRed) > 20)
    End Sub
End Class
