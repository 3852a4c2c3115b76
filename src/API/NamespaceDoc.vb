Namespace API
'''<summary>
''' This namespace provides the access to the functions of the driver library.
'''</summary>
''' <remarks></remarks>
Friend Class NamespaceDoc

End Class
End Namespace
