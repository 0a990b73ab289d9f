''' <summary>
''' Shows the event licence: the caller fills the event name, effective and expiry dates, and shows
''' lblAdminMode in admin mode. Close closes the dialog.
''' </summary>
Public Class frmLicenseInfo

End Class
