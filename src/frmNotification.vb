''' <summary>
''' Notice shown by the scorecard and tie-break forms. The caller sets the icon, title and message,
''' then shrinks the form to the message using GroupBox1 and lblMessage; OK closes it.
''' </summary>
Public Class frmNotification

End Class
