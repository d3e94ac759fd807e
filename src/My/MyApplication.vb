' Fills Form1's fields from the command line of a second launch of the running application; a
' second launch with no arguments only shows an alert.
Namespace My
    Partial Class MyApplication

        Private Sub MyApplication_StartupNextInstance(sender As Object, e As ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
            If e.CommandLine.Count > 0 Then
                ' Fewer than five arguments are ignored without any message, as are arguments that
                ' arrive while Busy is set or whose layer or flag does not fit.
                If Not e.CommandLine.Count < 5 Then
                    ' Positions 3 and 4 are passed to ArgumentsFit before they are parsed and
                    ' converted below.
                    If Form1.Busy = False AndAlso Form1.ArgumentsFit(e.CommandLine(3), e.CommandLine(4)) Then
                        Form1.TextBox1.Text = e.CommandLine(0)
                        Form1.TextBox19.Text = e.CommandLine(1)
                        Form1.TextBox3.Text = e.CommandLine(2)
                        Form1.NumericUpDown1.Value = Integer.Parse(e.CommandLine(3))
                        Form1.CheckBox1.Checked = e.CommandLine(4)
                        ' Optional arguments are read only when the count reaches their position
                        ' plus one; seven arguments fill TextBox10 and TextBox2 but leave TextBox4
                        ' alone.
                        If Not e.CommandLine.Count < 6 Then
                            Form1.TextBox10.Text = e.CommandLine(5)
                        End If
                        If Not e.CommandLine.Count < 7 Then
                            Form1.TextBox2.Text = e.CommandLine(6)
                        End If
                        If Not e.CommandLine.Count < 8 Then
                            ' An empty eighth argument keeps TextBox4's current text.
                            If Not e.CommandLine(7) = "" Then
                                Form1.TextBox4.Text = e.CommandLine(7)
                            End If
                        End If

                        ' Without "<String>", CheckBox18 and CheckBox10 keep their previous state.
                        If e.CommandLine(1).Contains("<String>") Then
                            Form1.CheckBox18.Checked = True
                        End If
                        If e.CommandLine(2).Contains("<String>") Then
                            Form1.CheckBox10.Checked = True
                        End If

                        ' Both boxes are set on every accepted launch.
                        Form1.CheckBox5.Checked = True
                        Form1.CheckBox12.Checked = True

                    End If
                End If
            Else
                MessageBox.Show("すでに起動しています", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly)
            End If


        End Sub
    End Class
End Namespace
