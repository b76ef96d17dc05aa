Public Class frmAbout
    ''' <summary>
    ''' The first assignment replaces any earlier label text, and the later lines append to it.
    ''' </summary>
    Private Sub Fm_About_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim title_product As String = "Product name"
        Dim title_version As String = "Version"
        Dim title_language As String = "Language"
        Dim title_user As String = "User"
        Dim title_machine As String = "Machine"

        ' Each title uses a different pad width (20, 26, 24, 29, 25), so colon alignment does not
        ' follow character count. Changing a title or the font needs its width redone.
        Label_About.Text = title_product.PadRight(20, " "c) + ":  " & _
            My.Application.Info.AssemblyName & ControlChars.NewLine

        With My.Application.Info.Version
            Label_About.Text += title_version.PadRight(26, " "c) & ":  " & _
                    .Major.ToString() + " . " & .Minor.ToString() & " . " & _
                    .Build.ToString() & ControlChars.NewLine
        End With
        ' The language value is fixed text, not read from the system culture.
        Label_About.Text += title_language.PadRight(24, " "c) & ":  Japanese" & ControlChars.NewLine
        Label_About.Text += title_user.PadRight(29, " "c) & ":  " & Environment.UserName & ControlChars.NewLine
        Label_About.Text += title_machine.PadRight(25, " "c) & ":  " & Environment.MachineName & ControlChars.NewLine
        Label_About.Text += My.Application.Info.Copyright & ControlChars.NewLine
        Label_About.Text += "All Rights Reserved World Wide."
    End Sub

End Class
