' Stand-in for LeePOSRHex, the POS maker's POS-R hex viewer that Copy Plus v2 carries as the
' resource LeePOSRHex and starts from the small button under Unir. It only opens a window that
' says what it stands in for.
Module LeePOSRHex

    Sub Main()
        Dim viewer As New System.Windows.Forms.Form()
        Dim note As New System.Windows.Forms.Label()
        viewer.Text = "LeePOSRHex"
        note.Text = "Stand-in for the POS maker's POS-R hex viewer."
        note.Dock = System.Windows.Forms.DockStyle.Fill
        viewer.Controls.Add(note)
        System.Windows.Forms.Application.Run(viewer)
    End Sub

End Module
