Namespace My

    Partial Friend Class MyApplication

        ' Makes SelviLix_Frm's default instance the main form, so that My.Forms.SelviLix_Frm, which
        ' Isja() reads, is the window that is shown.
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SelviLix.SelviLix_Frm
        End Sub
    End Class

End Namespace
