''' <summary>
''' Defines the contract for shallow cloning. A deep clone makes copies of other objects that are members of the object
''' being cloned and a shallow clone only copies the primitive type members.
''' </summary>
Public Interface IShallowCloneable(Of T)

    ''' <summary>
    ''' This is a convenience method that provides a shallow clone of oneself.
    ''' </summary>
    ''' <returns>Shallow clone of oneself.</returns>
    Function ShallowClone() As T

End Interface
