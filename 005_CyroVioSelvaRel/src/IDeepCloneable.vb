''' <summary>
''' Defines the contract for deep cloning. A deep clone makes copies of other objects that are members of the object
''' being cloned while a shallow clone only copies the primitive type members.
''' </summary>
Public Interface IDeepCloneable

    ''' <summary>
    ''' This method copies primitives and deep copies other members using their IDeepCloneable implementation.
    ''' </summary>
    ''' <typeparam name="T">Type of object being cloned.</typeparam>
    ''' <param name="copyFrom">The object to clone.</param>
    ''' <returns>A deep clone of the object.</returns>
    Function DeepClone(Of T As {IDeepCloneable(Of T)})(copyFrom As T) As T

End Interface

''' <summary>
''' This is only used to hide intermediary methods used by IDeepCloneable.DeepClone.
''' </summary>
''' <typeparam name="T">Must be the type that inherits this interface.</typeparam>
Public Interface IDeepCloneable(Of T)

    ''' <summary>
    ''' This is a convenience method that can be called directly to make a deep copy of oneself. The implementation should
    ''' use IDeepCloneable.DeepClone for members which inherit from IDeepCloneable.
    ''' </summary>
    ''' <returns>Deep Copy of oneself.</returns>
    Function DeepClone() As T

End Interface
