namespace CyroVio.UIDialogUtil
{
    /// <summary>
    /// The exception that is thrown when some error in UI dialog has occurred.
    /// </summary>
    [System.Serializable()]
    public class UIDialogException : System.Exception
    {
        /// <summary>
        /// Initializes a new instance of the UIDialogException class.
        /// </summary>
        public UIDialogException() : base() { }

        /// <summary>
        /// Initializes a new instance of the UIDialogException class
        /// with a specified error message.
        /// </summary>
        /// <param name="message">The message that describes the error.</param>
        public UIDialogException(string message) : base(message) { }

        /// <summary>
        /// Initializes a new instance of the UIDialogException class
        /// with a specified error message and a reference to the inner exception
        /// that is the cause of this exception.
        /// </summary>
        /// <param name="message">The error message that explains the reason for the exception.</param>
        /// <param name="innerException">
        /// The exception that is the cause of the current exception, or a null reference
        /// if no inner exception is specified.
        /// </param>
        public UIDialogException(string message, System.Exception innerException) : base(message, innerException) { }

        /// <summary>
        /// Initializes a new instance of the UIDialogException class
        /// with serialized data.
        /// </summary>
        /// <param name="info">
        /// The System.Runtime.Serialization.SerializationInfo that holds the serialized
        /// object data about the exception being thrown.
        /// </param>
        /// <param name="context">
        /// The System.Runtime.Serialization.StreamingContext that contains contextual
        /// information about the source or destination.
        /// </param>
        [System.Security.SecuritySafeCritical]
        protected UIDialogException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }

        /// <summary>
        /// When overridden in a derived class, sets the System.Runtime.Serialization.SerializationInfo
        /// with information about the exception.
        /// </summary>
        /// <param name="info">
        /// The System.Runtime.Serialization.SerializationInfo that holds the serialized
        /// object data about the exception being thrown.
        /// </param>
        /// <param name="context">
        /// The System.Runtime.Serialization.StreamingContext that contains contextual
        /// information about the source or destination.
        /// </param>
        [System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.Demand, SerializationFormatter = true)]
        public override void GetObjectData(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
        {
            // Guards before the base call so that a null info raises ArgumentNullException with
            // this parameter's name.
            if (info == null)
                throw new System.ArgumentNullException(nameof(info));
            // This type adds no fields, so the base data is all there is to serialize. If a field
            // is ever added, it must be written here and read back in the serialization
            // constructor.
            base.GetObjectData(info, context);
        }
    }
}
