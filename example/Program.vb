' Example: one window with a Gauge, a Slider and a _CheckBox at their default settings, and a
' label that shows the latest value each of them reports.
Imports System.Drawing
Imports System.Windows.Forms
Imports InstrumentationLib

Module Program
    Sub Main()
        Dim form As New Form With {.Text = "InstrumentationLib example", .ClientSize = New Size(400, 240)}
        Dim gauge As New Gauge With {.Location = New Point(10, 10)}
        Dim slider As New Slider With {.Location = New Point(210, 10)}
        Dim checkBox As New _CheckBox With {.Location = New Point(260, 10)}
        Dim label As New Label With {.Location = New Point(10, 210), .AutoSize = True, .Text = "Use a control"}
        AddHandler gauge.ValueChanged, Sub() label.Text = "Gauge.Value = " & gauge.Value
        AddHandler slider.ValueChanged, Sub() label.Text = "Slider.Value = " & slider.Value
        AddHandler checkBox.CheckedChanged, Sub() label.Text = "_CheckBox.Checked = " & checkBox.Checked
        form.Controls.AddRange(New Control() {gauge, slider, checkBox, label})
        Application.Run(form)
    End Sub
End Module
