' Stand-in for the HMI runtime. Host.exe DralaLio.dll [Body Subject Receiver]
Imports System.Windows.Forms

Public Class Tags
    Inherits Hashtable
    WriteOnly Property Value(Name)
        Set(NewValue)
            Item(Name) = NewValue
            Console.WriteLine($"{Name} = ""{NewValue}""")
        End Set
    End Property
End Class

Public Module Host
    Function Part(Path) As Object
        Return Reflection.Assembly.Load(IO.File.ReadAllBytes(Path)).CreateInstance("DralaLio.MainClass")
    End Function

    Function Screen(Script As Object, ParamArray Names As String()) As Object
        Dim Form As New Form
        For Each Name In Names
            Form.Controls.Add(New TextBox With {.Name = Name, .Top = Form.Controls.Count * 30})
        Next
        Script.RWTagValue = New Tags
        Script.ObjectNameOfActiveScreen = New ArrayList(Names)
        Script.ObjectOfActiveScreen = New ArrayList(Form.Controls)
        Script.Load()
        Return Form
    End Function

    Sub Main(Args As String())
        Dim Script = Part(Args(0))
        If Args.Length = 1 Then
            Application.Run(Screen(Script, "TextBox_1", "TextBox_3", "TextBox_5"))
        Else
            Script.Body = Args(1)
            Script.Subject = Args(2)
            Script.Receiver = Args(3)
            Script.Load()
            Console.WriteLine(Script.Result)
        End If
    End Sub
End Module
