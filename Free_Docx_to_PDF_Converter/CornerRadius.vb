' Declares an empty class with no fields, properties or methods.
Namespace Free_Docx_to_PDF_Converter
Public Class CornerRadius
End Class
End Namespace
