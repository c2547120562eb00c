using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.InteropServices;

namespace CyroVio.UIDialogUtil
{
	/// <summary>
	/// Specifies the combination of message box buttons that are displayed on a message box.
	/// </summary>
	/// <filterpriority>2</filterpriority>
	[ComVisible(true)]
	public enum PZMessageBoxButton
	{
		/// <summary>The message box displays an OK button.</summary>
		OK,
		/// <summary>The message box displays OK and Cancel buttons.</summary>
		OKCancel,
		/// <summary>The message box displays Abort, Retry, and Ignore buttons.</summary>
		AbortRetryIgnore,
		/// <summary>The message box displays Yes, No, and Cancel buttons.</summary>
		YesNoCancel,
		/// <summary>The message box displays Yes and No buttons.</summary>
		YesNo,
		/// <summary>The message box displays Retry and Cancel buttons.</summary>
		RetryCancel,
	}

	/// <summary>
	/// Specifies the default button for a message box.
	/// </summary>
	/// <filterpriority>2</filterpriority>
	[ComVisible(true)]
	public enum PZMessageBoxDefaultButton
	{
		/// <summary>The first button on the message box is the default button.</summary>
		Button1 = 0,
		/// <summary>The second button on the message box is the default button.</summary>
		Button2 = 256,
		/// <summary>The third button on the message box is the default button.</summary>
		Button3 = 512,
	}

	/// <summary>Specifies the icon that is displayed by a message box.</summary>
	/// <filterpriority>2</filterpriority>
	[ComVisible(true)]
	public enum PZMessageBoxIcon
	{
		/// <summary>The message box contains no symbols.</summary>
		None = 0,
		/// <summary>The message box contains a symbol consisting of white X in a circle with a red background.</summary>
		Hand = 16,
		/// <summary>The message box contains a symbol consisting of white X in a circle with a red background.</summary>
		Stop = 16,
		/// <summary>The message box contains a symbol consisting of white X in a circle with a red background.</summary>
		Error = 16,
		/// <summary>The message box contains a symbol consisting of a question mark in a circle.</summary>
		Question = 32,
		/// <summary>The message box contains a symbol consisting of an exclamation point in a triangle with a yellow background.</summary>
		Exclamation = 48,
		/// <summary>The message box contains a symbol consisting of an exclamation point in a triangle with a yellow background.</summary>
		Warning = 48,
		/// <summary>The message box contains a symbol consisting of a lowercase letter i in a circle.</summary>
		Asterisk = 64,
		/// <summary>The message box contains a symbol consisting of a lowercase letter i in a circle.</summary>
		Information = 64,
		/// <summary>The message box contains a shield symbol.</summary>
		Shield,
	}

	/// <summary>Specifies the type of a message shown to the user.</summary>
	/// <filterpriority>2</filterpriority>
	public enum MessageType
	{
		/// <summary>
		/// Type of message that prompts the user for confirmation, e.g. confirm deletion.
		/// </summary>
		Confirm,
		/// <summary>
		/// Type of message that tells the user what to do in the next step(s).
		/// </summary>
		Instruction,
		/// <summary>
		/// Type of message that is informing the user (status, progress, etc.).
		/// </summary>
		Note,
		/// <summary>
		/// Type of message that the user may select.
		/// </summary>
		Option,
		/// <summary>
		/// Type of message that shows a problem, e.g. show an exception message, an
		/// invalid condition etc.
		/// </summary>
		Problem,
		/// <summary>
		/// Type of message that the user may retry an operation.
		/// </summary>
		Retry,
	}
}
