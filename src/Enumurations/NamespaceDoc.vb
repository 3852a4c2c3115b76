Namespace Enumurations
'''<summary>
''' This namespace proviedes enumarations for using with FtMscLibEx  
'''</summary>
''' <remarks></remarks>
Friend Class NamespaceDoc

End Class
End Namespace
