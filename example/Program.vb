Imports System.Windows.Forms
Imports ТестАктивКонтрола

' Example host program: one keyboard on a form; each Enter's value is printed on its own line.
Module Program
    Sub Main()
        Dim keyboard As New UserControl1()
        Dim host As New Form With {.ClientSize = keyboard.Size}
        host.Controls.Add(keyboard)
        AddHandler keyboard.OnPressEnter, Sub(value) Console.WriteLine(value)
        Application.Run(host)
    End Sub
End Module
