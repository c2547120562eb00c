/*
 * Keeps one process-wide dialog display set once, turns an exception and its chain of inner
 * exceptions into one string, maps each message kind to a button set and an icon, and holds
 * optional settings for file dialogs. InitializeSingleton must run before Singleton is read, since
 * Singleton stays null until then, and a second call throws. The settings classes only store
 * values: strings start empty, and options stay null until a caller assigns them.
 */
using System;
using System.ComponentModel;
using System.Text;
namespace CyroVio.UIDialogUtil {
    public static class DialogDisplay
    {
        private static IUIDialogDisplay singleton;
        /// <summary>
        /// This is true once InitializeSingleton has stored a non-null instance; it reads the
        /// Singleton property, not the field.
        /// </summary>
        public static bool IsSingletonInitialized { get { return Singleton != null; } }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public static void InitializeSingleton(IUIDialogDisplay uiDialogDisplay)
        {
            // The already-initialized check comes before the null check, so a second call throws
            // UIDialogException even when its argument is null.
            if (IsSingletonInitialized)
            {
                throw new UIDialogException(typeof(DialogDisplay).FullName + StringCache.bu(-1205061537));
            }
            // A null argument throws before the assignment, so the singleton stays unset and a
            // later call with a real instance can still succeed.
            Singleton = uiDialogDisplay ?? throw new ArgumentNullException(StringCache.bu(-1205061512));
        }
        /// <summary>
        /// The setter is private, so outside code can only assign the instance through
        /// InitializeSingleton and its one-time check.
        /// </summary>
        public static IUIDialogDisplay Singleton { get { return singleton; } private set { singleton = value; } }
    }
}
namespace CyroVio.UIDialogUtil {
    public static class ExceptionExtensions
    {
        public static string ToStringAppendInnerExceptions(this Exception exception)
        {
            if (exception == null)
            {
                throw new ArgumentNullException(StringCache.bu(-1205061515));
            }
            StringBuilder result = new StringBuilder(exception.ToString());
            // The loop walks down the chain until an exception has no inner one. For A wrapping B
            // wrapping C, the result is A.ToString(), then B's message and ToString(), then C's,
            // each after a line break.
            for (Exception current = exception; current.InnerException != null; current = current.InnerException)
            {
                result.Append(Environment.NewLine + StringCache.bu(-1205061534) + current.InnerException.Message + Environment.NewLine + current.InnerException.ToString());
            }
            return result.ToString();
        }
    }
}
namespace CyroVio.UIDialogUtil {
    public static class MessageTypeExtensions
    {
        public static PZMessageBoxButton GetButtons(this MessageType messageType)
        {
            // Confirm and Option both give YesNo, and Note and Problem both give OK. A value with
            // no case, such as an int cast to MessageType, throws InvalidEnumArgumentException
            // carrying that raw number.
            switch (messageType)
            {
                case MessageType.Confirm:
                    return PZMessageBoxButton.YesNo;
                case MessageType.Instruction:
                    return PZMessageBoxButton.OKCancel;
                case MessageType.Note:
                    return PZMessageBoxButton.OK;
                case MessageType.Option:
                    return PZMessageBoxButton.YesNo;
                case MessageType.Problem:
                    return PZMessageBoxButton.OK;
                case MessageType.Retry:
                    return PZMessageBoxButton.RetryCancel;
                default:
                    throw new InvalidEnumArgumentException(StringCache.bu(-1205061621), (int)messageType, typeof(MessageType));
            }
        }
        public static PZMessageBoxIcon GetIcon(this MessageType messageType)
        {
            // The icon table uses the same cases as GetButtons, so an undefined value fails the
            // same way. Only Problem gets Exclamation; Retry gets Question like Confirm and
            // Option.
            switch (messageType)
            {
                case MessageType.Confirm:
                    return PZMessageBoxIcon.Question;
                case MessageType.Instruction:
                    return PZMessageBoxIcon.Asterisk;
                case MessageType.Note:
                    return PZMessageBoxIcon.Asterisk;
                case MessageType.Option:
                    return PZMessageBoxIcon.Question;
                case MessageType.Problem:
                    return PZMessageBoxIcon.Exclamation;
                case MessageType.Retry:
                    return PZMessageBoxIcon.Question;
                default:
                    throw new InvalidEnumArgumentException(StringCache.bu(-1205061621), (int)messageType, typeof(MessageType));
            }
        }
    }
}
namespace CyroVio.UIDialogUtil {
    public class SaveFileDialogSettings
    {
        /// <summary>
        /// The string settings start as empty strings, not null, so a caller that reads them
        /// without setting them gets an empty value.
        /// </summary>
        private string defaultExt = string.Empty;
        private string title = string.Empty;
        private string filter = string.Empty;
        private string fileName = string.Empty;
        private string initialDirectory = string.Empty;
        /// <summary>
        /// The option fields stay null until assigned, so a consumer can tell an option left unset
        /// from one set to false or zero.
        /// </summary>
        private bool? addExtension;
        private bool? validateNames;
        private bool? checkFileExists;
        private bool? dereferenceLinks;
        private int? filterIndex;
        private bool? restoreDirectory;
        public SaveFileDialogSettings()
        {
        }
        public string DefaultExt { get { return defaultExt; } set { defaultExt = value; } }
        public string Title { get { return title; } set { title = value; } }
        public string Filter { get { return filter; } set { filter = value; } }
        public string FileName { get { return fileName; } set { fileName = value; } }
        public string InitialDirectory { get { return initialDirectory; } set { initialDirectory = value; } }
        public bool? AddExtension { get { return addExtension; } set { addExtension = value; } }
        public bool? ValidateNames { get { return validateNames; } set { validateNames = value; } }
        public bool? CheckFileExists { get { return checkFileExists; } set { checkFileExists = value; } }
        public bool? DereferenceLinks { get { return dereferenceLinks; } set { dereferenceLinks = value; } }
        public int? FilterIndex { get { return filterIndex; } set { filterIndex = value; } }
        public bool? RestoreDirectory { get { return restoreDirectory; } set { restoreDirectory = value; } }
    }
}
namespace CyroVio.UIDialogUtil {
    /// <summary>
    /// It inherits every save-dialog setting and adds only Multiselect, which is also null until
    /// set.
    /// </summary>
    public class ShowFileDialogSettings : SaveFileDialogSettings
    {
        private bool? multiselect;
        public ShowFileDialogSettings()
        {
        }
        public bool? Multiselect { get { return multiselect; } set { multiselect = value; } }
    }
}
