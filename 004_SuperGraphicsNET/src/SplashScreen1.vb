''' <summary>
''' The splash form that the application framework shows while Form1 loads.
''' </summary>
Public NotInheritable Class SplashScreen1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ClientSize = New System.Drawing.Size(360, 120)
        Me.Controls.Add(New System.Windows.Forms.Label With {.Text = "SuperGraphics.NET", .Dock = System.Windows.Forms.DockStyle.Fill, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Font = New System.Drawing.Font("Arial", 18)})
    End Sub
End Class
