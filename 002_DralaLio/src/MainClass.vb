Imports System.Windows.Forms

Public Class MainClass
    Public Result As String
    Public RWTagValue As Object
    'window current active Form----------- All control name 
    Public ObjectNameOfActiveScreen As ArrayList
    'window current active Form----------- All Control
    Public ObjectOfActiveScreen As ArrayList

    ''' <summary>
    ''' The lists must be parallel: a name's index gives its control.
    ''' </summary>
    Public Sub Load()
        Try
            Dim index As Integer = ObjectNameOfActiveScreen.IndexOf("TextBox_1") 'Passing Controls Name
            ' A missing name gives index -1, so Item throws into the catch; boxes hooked earlier
            ' stay hooked.
            Dim Textbox1 As TextBox = ObjectOfActiveScreen.Item(index) 'Passing Controls object

            AddHandler Textbox1.TextChanged, AddressOf TextBox_TextChanged
            index = ObjectNameOfActiveScreen.IndexOf("TextBox_5") 'Passing Controls Name
            Dim Textbox5 As TextBox = ObjectOfActiveScreen.Item(index) 'Passing Controls object

            AddHandler Textbox5.TextChanged, AddressOf TextBox_TextChanged
            index = ObjectNameOfActiveScreen.IndexOf("TextBox_3") 'Passing Controls Name
            Dim Textbox3 As TextBox = ObjectOfActiveScreen.Item(index) 'Passing Controls object
            AddHandler Textbox3.TextChanged, AddressOf TextBox_TextChanged

        Catch ex As Exception
            Result = ex.ToString
        End Try

    End Sub
    Private Sub TextBox_TextChanged(sender As Object, e As EventArgs)
        ' One handler for all three boxes; RWTagValue is late-bound, resolved at run time.
        RWTagValue.Value("Result") = ""
    End Sub
End Class
