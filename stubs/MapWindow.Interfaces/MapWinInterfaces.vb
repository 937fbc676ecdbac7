' Stand-in for the older name of the host's interface library: three files import the namespace
' MapWinInterfaces but use no type from it, so it only has to exist.

Namespace Global.MapWinInterfaces
    Public NotInheritable Class NamespaceMarker
    End Class
End Namespace
