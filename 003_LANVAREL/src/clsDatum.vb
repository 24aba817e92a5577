' Declares an empty class; none of the imported namespaces are used here.
Imports System.io
Imports system.text
Imports System.Drawing.Imaging
Imports System.Drawing.Image
Imports system.Environment

Public Class clsDatum

End Class
