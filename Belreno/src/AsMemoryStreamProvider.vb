' Declares a pair of methods that convert an object to and from a MemoryStream.
Imports System.IO

Public Interface AsMemoryStreamProvider

    Function AsMemoryStream() As MemoryStream
    Sub FromMemoryStream(ms As MemoryStream)

End Interface
