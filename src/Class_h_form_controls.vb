''' <summary>
''' Base of Class_h_Form.controls; no member of it is called.
''' </summary>
Public Class Class_h_form_controls

End Class
