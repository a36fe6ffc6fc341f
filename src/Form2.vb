' Lets the user pick a code and stores it in Form_Granica.Przejscie. On load, ComboBox2 is filled
' from the value that JK_Rejestry.Rejestr_Odczytaj returns, after a leading blank item. Choosing a
' non-blank ComboBox2 entry disables ComboBox1 and takes precedence over it. Both buttons store
' the code the same way before closing and differ only in DialogResult.
Imports JK_Bibliotekax_4

Public Class Form2
    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SS_Dolny.Visible = False
        SS_Gorny.Visible = False

        Dim JK_PrzejsciaPreferowane_x As String = JK_Rejestry.Rejestr_Odczytaj("Preferowane przejścia graniczne (oddzielone ; oraz kod oddzielony od nazwy #)", False).ToString()
        ' Entries are separated by ';' and trimmed below, so "A#B ; C#D" gives "A#B" and "C#D".
        Dim JK_PrzejsciaPreferowane() As String = JK_PrzejsciaPreferowane_x.Split(";"c)
        ComboBox2.Items.Clear()
        ' Index 0 is the blank choice, which both button handlers read as falling back to
        ' ComboBox1.
        ComboBox2.Items.Add("")
        For Each Przejscie As String In JK_PrzejsciaPreferowane
            ComboBox2.Items.Add(Przejscie.Trim())
        Next

        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0
    End Sub

    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OK.Click
        Try
            If ComboBox2.SelectedIndex > 0 Then
                ' Only the text before the first '#' is kept, so "12#Name" gives "12".
                Form_Granica.Przejscie = (ComboBox2.Text().Split(New Char() {"#"c}))(0)
            Else
                Form_Granica.Przejscie = (ComboBox1.Text().Split(New Char() {"#"c}))(0)
            End If
        Catch ex As Exception
            Form_Granica.Przejscie = "000000"
        End Try

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Index 0, or -1 with nothing selected, re-enables ComboBox1.
        ComboBox1.Enabled = (ComboBox2.SelectedIndex <= 0)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If ComboBox2.SelectedIndex > 0 Then
                Form_Granica.Przejscie = (ComboBox2.Text().Split(New Char() {"#"c}))(0)
            Else
                Form_Granica.Przejscie = (ComboBox1.Text().Split(New Char() {"#"c}))(0)
            End If
        Catch ex As Exception
            Form_Granica.Przejscie = "000000"
        End Try

        ' The code is stored exactly as in Button_OK_Click.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
