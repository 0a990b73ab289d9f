''' <summary>
''' Warns before documents are created that some selected athletes have no membership number.
''' The caller fills the {X} and {Y} tokens of lblContent; Continue returns OK and Cancel returns
''' Cancel, which stops the document run.
''' </summary>
Public Class frmMembershipNumWarning

End Class
