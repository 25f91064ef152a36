' Stand-in for the menu library's MenuCommand type, which can't be had here: clsControlLanguageHelper
' only tests controls against it with TypeOf.
Namespace Crownwood.DotNetMagic.Menus
    Public Class MenuCommand
        Inherits System.Windows.Forms.Control
    End Class
End Namespace
