/*
 * Provides a base for message boxes and file or folder pickers: subclasses implement a few
 * abstract methods that actually show a dialog, and this class supplies every shorter overload.
 * Nearly every concrete overload fills in one missing argument and forwards to a longer one, so a
 * call walks down a chain until it reaches a full-argument method. Along the way the caption comes
 * from a message type's name or a fixed word, the buttons and icon come from that message type or
 * default to OK and None, the default button becomes Button1 and logUserResponse becomes false.
 * Only the ownerless and owner modal chains without details end in methods that move the call onto
 * the UI synchronization context when required; the OnCurrentThread, details and exception chains
 * do no thread switch here. The only instance state read on these paths is AutoDisplayMode, and
 * ShowMessageAuto is what reads it.
 */
namespace CyroVio.UIDialogUtil
{
    /// <summary>
    /// Selects between the two branches of ShowMessage: Modal goes through the marshalled
    /// ShowMessageModal chain, and Modeless hands the text to the subclass's ShowMessageModeless.
    /// </summary>
    public enum DisplayMode
    {
        Modeless,
        Modal,
    }

    /// <summary>
    /// Subclasses must implement eight abstract members: ShowMessageModeless, the two full-argument
    /// OnCurrentThread methods, the two full-argument details methods, and the open, save and
    /// directory dialogs that take logUserResponse. Every concrete member here funnels into one of
    /// those.
    /// </summary>
    public abstract class UIDialogDisplay : IUIDialogDisplay
    {
        /// <summary>
        /// Mode that ShowMessageAuto passes to ShowMessage. It starts as Modal, so until it is
        /// changed ShowMessageAuto behaves like ShowMessage(DisplayMode.Modal, text).
        /// </summary>
        public DisplayMode AutoDisplayMode
        {
            get => _AutoDisplayMode;
            set => _AutoDisplayMode = value;
        } DisplayMode _AutoDisplayMode = DisplayMode.Modal;

        public bool LogUserResponseDefault
        {
            get => _LogUserResponseDefault;
            set => _LogUserResponseDefault = value;
        } bool _LogUserResponseDefault = true;

        /// <summary>
        /// The modal branch's dialog result is discarded, so a caller that needs to know which
        /// button was pressed must call a ShowMessageModal overload directly.
        /// </summary>
        public void ShowMessage(DisplayMode displayMode, string text)
        {
            // The modal branch uses the fixed caption "Note", OK and Asterisk, and the
            // five-argument overload then adds Button1 and logUserResponse false before the
            // marshalling method runs. Any other value, including an out-of-range cast enum, takes
            // the modeless branch.
            if (displayMode == DisplayMode.Modal)
                ShowMessageModal(text, "Note", PZMessageBoxButton.OK, PZMessageBoxIcon.Asterisk);
            else
                ShowMessageModeless(text);
        }

        /// <summary>
        /// AutoDisplayMode is read again on each call, so changing the property affects the very
        /// next message.
        /// </summary>
        public void ShowMessageAuto(string text)
        {
            ShowMessage(AutoDisplayMode, text);
        }

        /// <summary>
        /// Example of the shortest chain: ShowMessageModal("Saved") passes MessageType.Note, which
        /// gives the caption "Note" from the enum name and the buttons and icon from GetButtons and
        /// GetIcon. It then goes through the (text, caption, buttons, icon, bool) overload with
        /// false and reaches the marshalling method with Button1.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text)
        {
            return ShowMessageModal(text, MessageType.Note);
        }

        /// <summary>
        /// Same route as the text-only overload, except that the caller's flag replaces the false
        /// that the chain would otherwise pass.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, bool logUserResponse)
        {
            return ShowMessageModal(text, MessageType.Note, logUserResponse);
        }

        /// <summary>
        /// A call with two string arguments binds to the (text, caption) overload rather than this
        /// one, because string is a closer match than object. To pass an owner here, its static
        /// type must not be string.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text)
        {
            return ShowMessageModal(owner, text, MessageType.Note);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, bool logUserResponse)
        {
            return ShowMessageModal(owner, text, MessageType.Note, logUserResponse);
        }

        /// <summary>
        /// Unlike the text-only overloads, this path uses a fixed OK button and
        /// PZMessageBoxIcon.None instead of values derived from a MessageType.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption)
        {
            return ShowMessageModal(text, caption, PZMessageBoxButton.OK);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, bool logUserResponse)
        {
            return ShowMessageModal(text, caption, PZMessageBoxButton.OK, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption)
        {
            return ShowMessageModal(owner, text, caption, PZMessageBoxButton.OK);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, bool logUserResponse)
        {
            return ShowMessageModal(owner, text, caption, PZMessageBoxButton.OK, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, PZMessageBoxButton buttons)
        {
            return ShowMessageModal(text, caption, buttons, PZMessageBoxIcon.None);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, PZMessageBoxButton buttons, bool logUserResponse)
        {
            return ShowMessageModal(text, caption, buttons, PZMessageBoxIcon.None, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, PZMessageBoxButton buttons)
        {
            return ShowMessageModal(owner, text, caption, buttons, PZMessageBoxIcon.None);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, PZMessageBoxButton buttons, bool logUserResponse)
        {
            return ShowMessageModal(owner, text, caption, buttons, PZMessageBoxIcon.None, logUserResponse);
        }

        /// <summary>
        /// Adds Button1 as the default button; the next overload then supplies logUserResponse.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon)
        {
            return ShowMessageModal(text, caption, buttons, icon, PZMessageBoxDefaultButton.Button1);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, bool logUserResponse)
        {
            return ShowMessageModal(text, caption, buttons, icon, PZMessageBoxDefaultButton.Button1, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon)
        {
            return ShowMessageModal(owner, text, caption, buttons, icon, PZMessageBoxDefaultButton.Button1);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, bool logUserResponse)
        {
            return ShowMessageModal(owner, text, caption, buttons, icon, PZMessageBoxDefaultButton.Button1, logUserResponse);
        }

        /// <summary>
        /// Overloads that take no logUserResponse end up here and pass false.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton)
        {
            return ShowMessageModal(text, caption, buttons, icon, defaultButton, logUserResponse: false);
        }

        /// <summary>
        /// End of the ownerless modal chain: everything above has already filled every argument, so
        /// this method only decides which thread shows the dialog.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton, bool logUserResponse)
        {
            // Initialised because C# definite-assignment rules do not count the assignment made
            // inside the lambda given to Send.
            SelvaRel.PZDialogResult result = default;
            // When the singleton reports that a switch is needed, the dialog runs through the UI
            // context's Send. Send executes the delegate synchronously and returns only after it
            // finishes, so result is filled before the return below. Otherwise the calling thread
            // shows the dialog itself.
            if (CyroVio.SynchronizationContextUtil.UISynchronizationContextSingleton.UISynchronizationRequired)
            {
                // The state argument is null because the lambda captures everything it needs,
                // including result, through its closure.
                CyroVio.SynchronizationContextUtil.UISynchronizationContextSingleton.UISynchronizationContext.Send(
                    _ =>
                    {
                        result = ShowMessageModalOnCurrentThread(text, caption, buttons, icon, defaultButton, logUserResponse);
                    },
                    null
                );
            }
            else
            {
                result = ShowMessageModalOnCurrentThread(text, caption, buttons, icon, defaultButton, logUserResponse);
            }
            return result;
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton)
        {
            return ShowMessageModal(owner, text, caption, buttons, icon, defaultButton, logUserResponse: false);
        }

        /// <summary>
        /// Owner variant of the marshalling step. The owner object is passed through unchanged to
        /// the subclass's OnCurrentThread method, on whichever thread the check selects.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton, bool logUserResponse)
        {
            SelvaRel.PZDialogResult result = default;
            if (CyroVio.SynchronizationContextUtil.UISynchronizationContextSingleton.UISynchronizationRequired)
            {
                CyroVio.SynchronizationContextUtil.UISynchronizationContextSingleton.UISynchronizationContext.Send(
                    _ =>
                    {
                        result = ShowMessageModalOnCurrentThread(owner, text, caption, buttons, icon, defaultButton, logUserResponse);
                    },
                    null
                );
            }
            else
            {
                result = ShowMessageModalOnCurrentThread(owner, text, caption, buttons, icon, defaultButton, logUserResponse);
            }
            return result;
        }

        /// <summary>
        /// The enum member's name doubles as the caption, so MessageType.Note yields "Note", and
        /// the same value then supplies buttons and icon.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, MessageType messageType)
        {
            return ShowMessageModal(text, messageType.ToString(), messageType);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, MessageType messageType, bool logUserResponse)
        {
            return ShowMessageModal(text, messageType.ToString(), messageType, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, MessageType messageType)
        {
            return ShowMessageModal(owner, text, messageType.ToString(), messageType);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, MessageType messageType, bool logUserResponse)
        {
            return ShowMessageModal(owner, text, messageType.ToString(), messageType, logUserResponse);
        }

        /// <summary>
        /// This overload passes false for logUserResponse, as every overload without that parameter
        /// does.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, MessageType messageType)
        {
            return ShowMessageModal(text, caption, messageType, false);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, MessageType messageType, bool logUserResponse)
        {
            // GetButtons and GetIcon turn the message type into the box's buttons and icon;
            // Button1 is added further down the chain as the default button.
            var buttons = messageType.GetButtons();
            var icon = messageType.GetIcon();
            return ShowMessageModal(text, caption, buttons, icon, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, MessageType messageType)
        {
            return ShowMessageModal(owner, text, caption, messageType, false);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, MessageType messageType, bool logUserResponse)
        {
            // Owner form of the same mapping. It forwards to the (owner, text, caption, buttons,
            // icon, bool) overload, which then adds Button1.
            var buttons = messageType.GetButtons();
            var icon = messageType.GetIcon();
            return ShowMessageModal(owner, text, caption, buttons, icon, logUserResponse);
        }

        /// <summary>
        /// Mirrors the ShowMessageModal chain with the same defaults, but ends in the abstract
        /// OnCurrentThread methods and never checks the synchronization context, so the dialog is
        /// requested on whatever thread calls it.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text)
        {
            return ShowMessageModalOnCurrentThread(text, MessageType.Note);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, bool logUserResponse)
        {
            return ShowMessageModalOnCurrentThread(text, MessageType.Note, logUserResponse);
        }

        /// <summary>
        /// The (object, string) versus (string, string) binding rule described for ShowMessageModal
        /// applies to this overload pair as well.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text)
        {
            return ShowMessageModalOnCurrentThread(owner, text, MessageType.Note);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, bool logUserResponse)
        {
            return ShowMessageModalOnCurrentThread(owner, text, MessageType.Note, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, string caption)
        {
            return ShowMessageModalOnCurrentThread(text, caption, PZMessageBoxButton.OK);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, string caption, bool logUserResponse)
        {
            return ShowMessageModalOnCurrentThread(text, caption, PZMessageBoxButton.OK, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, string caption)
        {
            return ShowMessageModalOnCurrentThread(owner, text, caption, PZMessageBoxButton.OK);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, string caption, bool logUserResponse)
        {
            return ShowMessageModalOnCurrentThread(owner, text, caption, PZMessageBoxButton.OK, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, string caption, PZMessageBoxButton buttons)
        {
            return ShowMessageModalOnCurrentThread(text, caption, buttons, PZMessageBoxIcon.None);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, string caption, PZMessageBoxButton buttons, bool logUserResponse)
        {
            return ShowMessageModalOnCurrentThread(text, caption, buttons, PZMessageBoxIcon.None, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, string caption, PZMessageBoxButton buttons)
        {
            return ShowMessageModalOnCurrentThread(owner, text, caption, buttons, PZMessageBoxIcon.None);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, string caption, PZMessageBoxButton buttons, bool logUserResponse)
        {
            return ShowMessageModalOnCurrentThread(owner, text, caption, buttons, PZMessageBoxIcon.None, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon)
        {
            return ShowMessageModalOnCurrentThread(text, caption, buttons, icon, PZMessageBoxDefaultButton.Button1);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, bool logUserResponse)
        {
            return ShowMessageModalOnCurrentThread(text, caption, buttons, icon, PZMessageBoxDefaultButton.Button1, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon)
        {
            return ShowMessageModalOnCurrentThread(owner, text, caption, buttons, icon, PZMessageBoxDefaultButton.Button1);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, bool logUserResponse)
        {
            return ShowMessageModalOnCurrentThread(owner, text, caption, buttons, icon, PZMessageBoxDefaultButton.Button1, logUserResponse);
        }

        /// <summary>
        /// Adds logUserResponse false before reaching the abstract ownerless method.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton)
        {
            return ShowMessageModalOnCurrentThread(text, caption, buttons, icon, defaultButton, logUserResponse: false);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton)
        {
            return ShowMessageModalOnCurrentThread(owner, text, caption, buttons, icon, defaultButton, logUserResponse: false);
        }

        /// <summary>
        /// Caption from the enum name, as in the marshalled chain; for example, MessageType.Note
        /// again gives "Note".
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, MessageType messageType)
        {
            return ShowMessageModalOnCurrentThread(text, messageType.ToString(), messageType);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, MessageType messageType, bool logUserResponse)
        {
            return ShowMessageModalOnCurrentThread(text, messageType.ToString(), messageType, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, MessageType messageType)
        {
            return ShowMessageModalOnCurrentThread(owner, text, messageType.ToString(), messageType);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, MessageType messageType, bool logUserResponse)
        {
            return ShowMessageModalOnCurrentThread(owner, text, messageType.ToString(), messageType, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, string caption, MessageType messageType)
        {
            return ShowMessageModalOnCurrentThread(text, caption, messageType, false);
        }

        /// <summary>
        /// GetButtons and GetIcon are used here the same way as in the marshalled chain, but the
        /// call stays on the current thread.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, string caption, MessageType messageType, bool logUserResponse)
        {
            var buttons = messageType.GetButtons();
            var icon = messageType.GetIcon();
            return ShowMessageModalOnCurrentThread(text, caption, buttons, icon, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, string caption, MessageType messageType)
        {
            return ShowMessageModalOnCurrentThread(owner, text, caption, messageType, false);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, string caption, MessageType messageType, bool logUserResponse)
        {
            var buttons = messageType.GetButtons();
            var icon = messageType.GetIcon();
            return ShowMessageModalOnCurrentThread(owner, text, caption, buttons, icon, logUserResponse);
        }

        /// <summary>
        /// Details chain: it applies the same defaults (OK, icon None, Button1, false) but ends in
        /// the abstract details methods, so this class does no thread switch on this path and any
        /// marshalling belongs to the override. A call with three strings binds here rather than to
        /// the (owner, text, caption) overload, because string beats object in overload resolution.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, string details)
        {
            return ShowMessageModal(text, caption, details, PZMessageBoxButton.OK);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, string details, bool logUserResponse)
        {
            return ShowMessageModal(text, caption, details, PZMessageBoxButton.OK, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, string details)
        {
            return ShowMessageModal(owner, text, caption, details, PZMessageBoxButton.OK);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, string details, bool logUserResponse)
        {
            return ShowMessageModal(owner, text, caption, details, PZMessageBoxButton.OK, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, string details, PZMessageBoxButton buttons)
        {
            return ShowMessageModal(text, caption, details, buttons, PZMessageBoxIcon.None);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, string details, PZMessageBoxButton buttons, bool logUserResponse)
        {
            return ShowMessageModal(text, caption, details, buttons, PZMessageBoxIcon.None, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, string details, PZMessageBoxButton buttons)
        {
            return ShowMessageModal(owner, text, caption, details, buttons, PZMessageBoxIcon.None);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, string details, PZMessageBoxButton buttons, bool logUserResponse)
        {
            return ShowMessageModal(owner, text, caption, details, buttons, PZMessageBoxIcon.None, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, string details, PZMessageBoxButton buttons, PZMessageBoxIcon icon)
        {
            return ShowMessageModal(text, caption, details, buttons, icon, PZMessageBoxDefaultButton.Button1);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, string details, PZMessageBoxButton buttons, PZMessageBoxIcon icon, bool logUserResponse)
        {
            return ShowMessageModal(text, caption, details, buttons, icon, PZMessageBoxDefaultButton.Button1, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, string details, PZMessageBoxButton buttons, PZMessageBoxIcon icon)
        {
            return ShowMessageModal(owner, text, caption, details, buttons, icon, PZMessageBoxDefaultButton.Button1);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, string details, PZMessageBoxButton buttons, PZMessageBoxIcon icon, bool logUserResponse)
        {
            return ShowMessageModal(owner, text, caption, details, buttons, icon, PZMessageBoxDefaultButton.Button1, logUserResponse);
        }

        /// <summary>
        /// Adds logUserResponse false; it is the last concrete step before the abstract ownerless
        /// details method.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, string details, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton)
        {
            return ShowMessageModal(text, caption, details, buttons, icon, defaultButton, logUserResponse: false);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, string details, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton)
        {
            return ShowMessageModal(owner, text, caption, details, buttons, icon, defaultButton, logUserResponse: false);
        }

        /// <summary>
        /// Uses the exception's Message as text and "Exception" as caption. Reading Message throws
        /// NullReferenceException when exception is null, before any dialog is built.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(System.Exception exception)
        {
            return ShowMessageModal(exception.Message, "Exception", exception);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(System.Exception exception, bool logUserResponse)
        {
            return ShowMessageModal(exception.Message, "Exception", exception, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, System.Exception exception)
        {
            return ShowMessageModal(owner, exception.Message, "Exception", exception);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, System.Exception exception, bool logUserResponse)
        {
            return ShowMessageModal(owner, exception.Message, "Exception", exception, logUserResponse);
        }

        /// <summary>
        /// Keeps the caller's text but still takes the caption "Exception" and the details from the
        /// exception.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, System.Exception exception)
        {
            return ShowMessageModal(text, "Exception", exception);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, System.Exception exception, bool logUserResponse)
        {
            return ShowMessageModal(text, "Exception", exception, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, System.Exception exception)
        {
            return ShowMessageModal(owner, text, "Exception", exception);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, System.Exception exception, bool logUserResponse)
        {
            return ShowMessageModal(owner, text, "Exception", exception, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, System.Exception exception)
        {
            return ShowMessageModal(text, caption, exception, false);
        }

        /// <summary>
        /// details comes from ToStringAppendInnerExceptions, and the call then continues in the
        /// string details chain. For example, ShowMessageModal(ex) becomes (ex.Message,
        /// "Exception", ex), then this method with false, then the details overloads down to the
        /// abstract one with OK, None and Button1.
        /// </summary>
        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, System.Exception exception, bool logUserResponse)
        {
            var details = exception.ToStringAppendInnerExceptions();
            return ShowMessageModal(text, caption, details, logUserResponse);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, System.Exception exception)
        {
            // Passes false directly instead of going through the bool overload below; the result
            // matches calling that overload with false.
            var details = exception.ToStringAppendInnerExceptions();
            return ShowMessageModal(owner, text, caption, details, false);
        }

        public CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, System.Exception exception, bool logUserResponse)
        {
            var details = exception.ToStringAppendInnerExceptions();
            return ShowMessageModal(owner, text, caption, details, logUserResponse);
        }

        /// <summary>
        /// Target of ShowMessage's modeless branch. It returns nothing, so no user response reaches
        /// the caller.
        /// </summary>
        public abstract void ShowMessageModeless(string text);

        /// <summary>
        /// Last step of the ownerless modal chain. It is called either inline or inside the UI
        /// context's Send, so an implementation runs on whichever thread that check selected.
        /// </summary>
        public abstract CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton, bool logUserResponse);

        /// <summary>
        /// Owner counterpart of the method above; it is reached the same two ways from the owner
        /// marshalling overload.
        /// </summary>
        public abstract CyroVio.SelvaRel.PZDialogResult ShowMessageModalOnCurrentThread(object owner, string text, string caption, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton, bool logUserResponse);

        /// <summary>
        /// Last step of every ownerless details and exception overload. It receives buttons, icon
        /// and default button already filled in, and no thread switch happens before it is called.
        /// </summary>
        public abstract CyroVio.SelvaRel.PZDialogResult ShowMessageModal(string text, string caption, string details, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton, bool logUserResponse);

        /// <summary>
        /// Owner counterpart for the details and exception chains; the owner reaches it unchanged
        /// through every forwarding overload.
        /// </summary>
        public abstract CyroVio.SelvaRel.PZDialogResult ShowMessageModal(object owner, string text, string caption, string details, PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton, bool logUserResponse);

        /// <summary>
        /// The tuple holds the dialog result plus a single file and an array of files; which of the
        /// two file slots gets filled is left to the implementation.
        /// </summary>
        public abstract (CyroVio.SelvaRel.PZDialogResult result, System.IO.FileInfo selectedFile, System.IO.FileInfo[] selectedFiles) ShowOpenFileDialog(ShowFileDialogSettings settings, bool logUserResponse);

        /// <summary>
        /// Convenience form that passes false for logUserResponse. It forwards on the calling
        /// thread without checking the synchronization context.
        /// </summary>
        public (CyroVio.SelvaRel.PZDialogResult result, System.IO.FileInfo selectedFile, System.IO.FileInfo[] selectedFiles) ShowOpenFileDialog(ShowFileDialogSettings settings)
        {
            return ShowOpenFileDialog(settings, logUserResponse: false);
        }

        public abstract (CyroVio.SelvaRel.PZDialogResult result, System.IO.FileInfo selectedFile, System.IO.FileInfo[] selectedFiles) ShowSaveFileDialog(ShowFileDialogSettings settings, bool logUserResponse);

        /// <summary>
        /// Same forwarding as the open-dialog convenience form: it passes false and does no thread
        /// switch.
        /// </summary>
        public (CyroVio.SelvaRel.PZDialogResult result, System.IO.FileInfo selectedFile, System.IO.FileInfo[] selectedFiles) ShowSaveFileDialog(ShowFileDialogSettings settings)
        {
            return ShowSaveFileDialog(settings, logUserResponse: false);
        }

        public abstract (CyroVio.SelvaRel.PZDialogResult result, System.IO.DirectoryInfo selectedDirectory) ShowDirectoryDialog(string title, string initialDirectory, bool logUserResponse);

        /// <summary>
        /// Folder counterpart of the file-dialog forms: title and initialDirectory pass through
        /// unchanged, with logUserResponse false.
        /// </summary>
        public (CyroVio.SelvaRel.PZDialogResult result, System.IO.DirectoryInfo selectedDirectory) ShowDirectoryDialog(string title, string initialDirectory)
        {
            return ShowDirectoryDialog(title, initialDirectory, logUserResponse: false);
        }
    }
}
