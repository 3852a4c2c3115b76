Namespace Events
'''<summary>
''' <para>This namespace provides the event arguments as structure 
''' to work with the callback functions.
''' </para>
''' </summary>
''' <remarks></remarks>
Friend Class NamespaceDoc

End Class
End Namespace
