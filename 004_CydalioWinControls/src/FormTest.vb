' Declares the public class FormTest, whose body here defines no members.
Imports System.Windows.Forms

Public Class FormTest

End Class
