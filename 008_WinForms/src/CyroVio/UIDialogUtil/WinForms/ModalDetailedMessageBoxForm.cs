// ReSharper disable InconsistentNaming

using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace CyroVio.UIDialogUtil.WinForms;

// ReSharper disable once InconsistentNaming
public sealed class ModalDetailedMessageBoxForm : Form
{
    #region Public Constructors

    /// <summary>
    /// Setup relies on InitializeComponent having run first. The constructor stores the texts and
    /// options, then InitializeButtons gives the three button slots their captions and result tags,
    /// then InitializeIcon picks the image or collapses the icon column. Blank or whitespace text,
    /// caption and details all become empty strings.
    /// </summary>
    public ModalDetailedMessageBoxForm(string text, string caption, string details,
        PZMessageBoxButton buttons, PZMessageBoxIcon icon, PZMessageBoxDefaultButton defaultButton)
    {
        InitializeComponent();

        // Права свойства формы
        TopMost = true;
        StartPosition = FormStartPosition.CenterScreen;
        ShowInTaskbar = true;

        // Установка значений
        labelText.Text = string.IsNullOrWhiteSpace(text) ? string.Empty : text;
        // Text here is the window caption of the form itself, not a control on it.
        Text = string.IsNullOrWhiteSpace(caption) ? string.Empty : caption;
        textDetails.Text = string.IsNullOrWhiteSpace(details) ? string.Empty : details;

        _buttons = buttons;
        _icon = icon;
        _defaultButton = defaultButton;

        // The checkbox appears only when there are details to show. The details box always starts
        // hidden and is toggled later by the checkbox handler.
        showDetailsCheckBox.Visible = !string.IsNullOrWhiteSpace(details);
        textDetails.Visible = false;

        InitializeButtons();

        InitializeIcon();

        // Focus can only move once the form is shown, so the default button is focused then.
        Shown += (_, _) => FocusDefaultButton();
    }

    #endregion Public Constructors

    #region Private Fields

    /// <summary>
    /// These hold the options passed to the constructor; the private properties below read them
    /// back, and they do not change after construction.
    /// </summary>
    private readonly PZMessageBoxButton _buttons;
    private readonly PZMessageBoxIcon _icon;
    private readonly PZMessageBoxDefaultButton _defaultButton;

    private IContainer? components;
    private CheckBox showDetailsCheckBox;
    private Label labelText;
    private Panel _buttonsPanel;
    /// <summary>
    /// _button_A, _button_B and _button_C are generic slots laid out left to right.
    /// InitializeButtons sets their caption, their visibility and their Tag, which is the
    /// DialogResult each one returns.
    /// </summary>
    private Button _button_C;
    private Panel _spacerPanel2;
    private Button _button_B;
    private Panel _spacerPanel1;
    private Button _button_A;
    private TableLayoutPanel _buttonsTableLayoutPanel;
    private TextBox textDetails;
    private PictureBox _iconImage;
    /// <summary>
    /// Column 0 of this table holds the icon and is 38 pixels wide; InitializeIcon sets it to zero
    /// when no icon is drawn.
    /// </summary>
    private TableLayoutPanel _tableLayoutPanel;

    #endregion Private Fields

    #region Private Properties

    private PZMessageBoxButton Buttons => _buttons;

    /// <summary>
    /// Within this class, Icon names the message-box icon option and hides the form's own window
    /// icon property.
    /// </summary>
    private PZMessageBoxIcon Icon => _icon;

    private PZMessageBoxDefaultButton DefaultButton => _defaultButton;

    #endregion Private Properties

    #region Private Methods

    /// <summary>
    /// Fills the slots left to right in the order the button set names them; for YesNoCancel, A is
    /// Yes, B is No and C is Cancel. Hidden slots still get a Cancel tag, so a click handler always
    /// has a result to read. The default branch treats any unlisted value as a single OK button.
    /// </summary>
    private void InitializeButtons()
    {
        switch (Buttons)
        {
            case PZMessageBoxButton.OKCancel:
                _button_A.Visible = true;
                _button_B.Visible = true;
                _button_C.Visible = false;

                _button_A.Text = "OK";
                _button_B.Text = "Cancel";
                _button_C.Text = string.Empty;

                _button_A.Tag = DialogResult.OK;
                _button_B.Tag = DialogResult.Cancel;
                _button_C.Tag = DialogResult.Cancel;

                break;
            case PZMessageBoxButton.YesNo:
                _button_A.Visible = true;
                _button_B.Visible = true;
                _button_C.Visible = false;

                _button_A.Text = "Yes";
                _button_B.Text = "No";
                _button_C.Text = string.Empty;

                _button_A.Tag = DialogResult.Yes;
                _button_B.Tag = DialogResult.No;
                _button_C.Tag = DialogResult.Cancel;

                break;
            case PZMessageBoxButton.AbortRetryIgnore:
                _button_A.Visible = true;
                _button_B.Visible = true;
                _button_C.Visible = true;

                _button_A.Text = "Abort";
                _button_B.Text = "Retry";
                _button_C.Text = "Ignore";

                _button_A.Tag = DialogResult.Abort;
                _button_B.Tag = DialogResult.Retry;
                _button_C.Tag = DialogResult.Ignore;

                break;
            case PZMessageBoxButton.YesNoCancel:
                _button_A.Visible = true;
                _button_B.Visible = true;
                _button_C.Visible = true;

                _button_A.Text = "Yes";
                _button_B.Text = "No";
                _button_C.Text = "Cancel";

                _button_A.Tag = DialogResult.Yes;
                _button_B.Tag = DialogResult.No;
                _button_C.Tag = DialogResult.Cancel;

                break;
            case PZMessageBoxButton.RetryCancel:
                _button_A.Visible = true;
                _button_B.Visible = true;
                _button_C.Visible = false;

                _button_A.Text = "Retry";
                _button_B.Text = "Cancel";
                _button_C.Text = string.Empty;

                _button_A.Tag = DialogResult.Retry;
                _button_B.Tag = DialogResult.Cancel;
                _button_C.Tag = DialogResult.Cancel;

                break;
            case PZMessageBoxButton.OK:
            default:
                _button_A.Visible = true;
                _button_B.Visible = false;
                _button_C.Visible = false;

                _button_A.Text = "OK";
                _button_B.Text = string.Empty;
                _button_C.Text = string.Empty;

                _button_A.Tag = DialogResult.OK;
                _button_B.Tag = DialogResult.Cancel;
                _button_C.Tag = DialogResult.Cancel;

                break;
        }
    }

    /// <summary>
    /// Maps the default-button option onto the visible slots. OK and unlisted sets always focus A.
    /// Two-button sets focus B for anything but Button1. Three-button sets focus C for anything but
    /// Button1 or Button2, so AbortRetryIgnore with Button3 focuses Ignore.
    /// </summary>
    private void FocusDefaultButton()
    {
        switch (Buttons)
        {
            case PZMessageBoxButton.OK:
                _button_A.Focus();
                break;
            case PZMessageBoxButton.OKCancel:
                if (DefaultButton == PZMessageBoxDefaultButton.Button1)
                {
                    _button_A.Focus();
                    break;
                }

                _button_B.Focus();
                break;
            case PZMessageBoxButton.YesNo:
                if (DefaultButton == PZMessageBoxDefaultButton.Button1)
                {
                    _button_A.Focus();
                    break;
                }

                _button_B.Focus();
                break;
            case PZMessageBoxButton.AbortRetryIgnore:
                if (DefaultButton == PZMessageBoxDefaultButton.Button1)
                {
                    _button_A.Focus();
                    break;
                }

                if (DefaultButton == PZMessageBoxDefaultButton.Button2)
                {
                    _button_B.Focus();
                    break;
                }

                _button_C.Focus();
                break;
            case PZMessageBoxButton.YesNoCancel:
                if (DefaultButton == PZMessageBoxDefaultButton.Button1)
                {
                    _button_A.Focus();
                    break;
                }

                if (DefaultButton == PZMessageBoxDefaultButton.Button2)
                {
                    _button_B.Focus();
                    break;
                }

                _button_C.Focus();
                break;
            case PZMessageBoxButton.RetryCancel:
                if (DefaultButton == PZMessageBoxDefaultButton.Button1)
                {
                    _button_A.Focus();
                    break;
                }

                _button_B.Focus();
                break;
            default:
                _button_A.Focus();
                break;
        }
    }

    private void InitializeIcon()
    {
        Bitmap? icon;

        // The option is matched by its enum name as a string. A value whose name matches no
        // branch, such as an undefined number, falls to the final else and is treated like None.
        var sIcon = Icon.ToString();

        if (sIcon == PZMessageBoxIcon.Asterisk.ToString())
        {
            icon = SystemIcons.Asterisk.ToBitmap();
        }
        else if (sIcon == PZMessageBoxIcon.Error.ToString())
        {
            icon = SystemIcons.Error.ToBitmap();
        }
        else if (sIcon == PZMessageBoxIcon.Exclamation.ToString())
        {
            icon = SystemIcons.Exclamation.ToBitmap();
        }
        else if (sIcon == PZMessageBoxIcon.Hand.ToString())
        {
            icon = SystemIcons.Hand.ToBitmap();
        }
        else if (sIcon == PZMessageBoxIcon.Information.ToString())
        {
            icon = SystemIcons.Information.ToBitmap();
        }
        else if (sIcon == PZMessageBoxIcon.None.ToString())
        {
            // With no icon, the image stays empty and the icon column shrinks to zero width, so
            // the message text can use the whole row.
            _tableLayoutPanel.ColumnStyles[0].Width = 0;
            return;
        }
        else if (sIcon == PZMessageBoxIcon.Question.ToString())
        {
            icon = SystemIcons.Question.ToBitmap();
        }
        else if (sIcon == PZMessageBoxIcon.Shield.ToString())
        {
            icon = SystemIcons.Shield.ToBitmap();
        }
        else if (sIcon == PZMessageBoxIcon.Warning.ToString())
        {
            icon = SystemIcons.Warning.ToBitmap();
        }
        else
        {
            _tableLayoutPanel.ColumnStyles[0].Width = 0;
            return;
        }

        // This line is reached only when a bitmap was chosen, because every branch that leaves
        // icon unset has already returned.
        _iconImage.Image = icon;
    }

    private void ShowDetailsCheckBox_CheckedChanged(object? sender, EventArgs e)
    {
        // Visibility needs both a checked box and non-blank details text, so the box stays hidden
        // when the details are empty even if the box is checked.
        textDetails.Visible = showDetailsCheckBox.Checked && !string.IsNullOrWhiteSpace(textDetails.Text);
    }

    private void Button_A_Click(object? sender, EventArgs e)
    {
        // Tag holds a boxed DialogResult set by InitializeButtons, and a null Tag yields Cancel.
        // The form's DialogResult is what ShowDialog returns to the caller, and Close ends the
        // dialog.
        DialogResult = (DialogResult)(_button_A.Tag ?? DialogResult.Cancel);
        Close();
    }

    private void Button_B_Click(object? sender, EventArgs e)
    {
        DialogResult = (DialogResult)(_button_B.Tag ?? DialogResult.Cancel);
        Close();
    }

    private void Button_C_Click(object? sender, EventArgs e)
    {
        DialogResult = (DialogResult)(_button_C.Tag ?? DialogResult.Cancel);
        Close();
    }

    /// <summary>
    /// Releases the components container, if one exists, before the base form disposes its
    /// controls.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }

        base.Dispose(disposing);
    }

    /// <summary>
    /// Builds the control tree. Docked controls added first are laid out last. textDetails is added
    /// first with Fill, so it takes the space left between the top-docked checkbox and message
    /// table and the bottom-docked button row. The buttons panel adds its left-docked controls in
    /// reverse for the same reason, which gives A, spacer, B, spacer, C from left to right. The
    /// button row is centred by the 50 percent, auto-sized and 50 percent columns of
    /// _buttonsTableLayoutPanel.
    /// </summary>
    private void InitializeComponent()
    {
        showDetailsCheckBox = new CheckBox();
        labelText = new Label();
        _buttonsPanel = new Panel();
        _button_C = new Button();
        _spacerPanel2 = new Panel();
        _button_B = new Button();
        _spacerPanel1 = new Panel();
        _button_A = new Button();
        _buttonsTableLayoutPanel = new TableLayoutPanel();
        _iconImage = new PictureBox();
        textDetails = new TextBox();
        _tableLayoutPanel = new TableLayoutPanel();
        _buttonsPanel.SuspendLayout();
        _buttonsTableLayoutPanel.SuspendLayout();
        ((ISupportInitialize)_iconImage).BeginInit();
        _tableLayoutPanel.SuspendLayout();
        SuspendLayout();
        //
        // showDetailsCheckBox
        //
        showDetailsCheckBox.AutoSize = true;
        showDetailsCheckBox.CheckAlign = ContentAlignment.MiddleRight;
        showDetailsCheckBox.Dock = DockStyle.Top;
        showDetailsCheckBox.Location = new Point(0, 0);
        showDetailsCheckBox.Margin = new Padding(2);
        showDetailsCheckBox.Name = "showDetailsCheckBox";
        showDetailsCheckBox.Padding = new Padding(5);
        showDetailsCheckBox.Size = new Size(258, 27);
        showDetailsCheckBox.TabIndex = 0;
        showDetailsCheckBox.Text = "Show details";
        showDetailsCheckBox.TextAlign = ContentAlignment.MiddleRight;
        showDetailsCheckBox.UseVisualStyleBackColor = true;
        showDetailsCheckBox.CheckedChanged += ShowDetailsCheckBox_CheckedChanged;
        //
        // labelText
        //
        labelText.Anchor = AnchorStyles.Left | AnchorStyles.Right;
        labelText.AutoSize = true;
        labelText.Location = new Point(40, 12);
        labelText.Margin = new Padding(2, 0, 2, 0);
        labelText.Name = "labelText";
        labelText.Size = new Size(216, 13);
        labelText.TabIndex = 1;
        labelText.Text = "labelText";
        labelText.TextAlign = ContentAlignment.MiddleCenter;
        //
        // _buttonsPanel
        //
        _buttonsPanel.Anchor = AnchorStyles.Left | AnchorStyles.Right;
        _buttonsPanel.AutoSize = true;
        _buttonsPanel.Controls.Add(_button_C);
        _buttonsPanel.Controls.Add(_spacerPanel2);
        _buttonsPanel.Controls.Add(_button_B);
        _buttonsPanel.Controls.Add(_spacerPanel1);
        _buttonsPanel.Controls.Add(_button_A);
        _buttonsPanel.Location = new Point(32, 5);
        _buttonsPanel.Margin = new Padding(2);
        _buttonsPanel.MinimumSize = new Size(0, 32);
        _buttonsPanel.Name = "_buttonsPanel";
        _buttonsPanel.Padding = new Padding(2);
        _buttonsPanel.Size = new Size(194, 32);
        _buttonsPanel.TabIndex = 2;
        //
        // _button_C
        //
        _button_C.AutoSize = true;
        _button_C.Dock = DockStyle.Left;
        _button_C.Location = new Point(142, 2);
        _button_C.Margin = new Padding(2);
        _button_C.Name = "_button_C";
        _button_C.Padding = new Padding(3);
        _button_C.Size = new Size(50, 28);
        _button_C.TabIndex = 2;
        _button_C.Text = "button3";
        _button_C.UseVisualStyleBackColor = true;
        _button_C.Click += Button_C_Click;
        //
        // _spacerPanel2
        //
        _spacerPanel2.Dock = DockStyle.Left;
        _spacerPanel2.Location = new Point(123, 2);
        _spacerPanel2.Margin = new Padding(2);
        _spacerPanel2.Name = "_spacerPanel2";
        _spacerPanel2.Size = new Size(19, 28);
        _spacerPanel2.TabIndex = 4;
        //
        // _button_B
        //
        _button_B.AutoSize = true;
        _button_B.Dock = DockStyle.Left;
        _button_B.Location = new Point(71, 2);
        _button_B.Margin = new Padding(2);
        _button_B.Name = "_button_B";
        _button_B.Padding = new Padding(3);
        _button_B.Size = new Size(52, 28);
        _button_B.TabIndex = 1;
        _button_B.Text = "button2";
        _button_B.UseVisualStyleBackColor = true;
        _button_B.Click += Button_B_Click;
        //
        // _spacerPanel1
        //
        _spacerPanel1.Dock = DockStyle.Left;
        _spacerPanel1.Location = new Point(52, 2);
        _spacerPanel1.Margin = new Padding(2);
        _spacerPanel1.Name = "_spacerPanel1";
        _spacerPanel1.Size = new Size(19, 28);
        _spacerPanel1.TabIndex = 3;
        //
        // _button_A
        //
        _button_A.AutoSize = true;
        _button_A.Dock = DockStyle.Left;
        _button_A.Location = new Point(2, 2);
        _button_A.Margin = new Padding(2);
        _button_A.Name = "_button_A";
        _button_A.Padding = new Padding(3);
        _button_A.Size = new Size(50, 28);
        _button_A.TabIndex = 0;
        _button_A.Text = "button1";
        _button_A.UseVisualStyleBackColor = true;
        _button_A.Click += Button_A_Click;
        //
        // _buttonsTableLayoutPanel
        //
        _buttonsTableLayoutPanel.ColumnCount = 3;
        _buttonsTableLayoutPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50F));
        _buttonsTableLayoutPanel.ColumnStyles.Add(new ColumnStyle());
        _buttonsTableLayoutPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 50F));
        _buttonsTableLayoutPanel.Controls.Add(_buttonsPanel, 1, 0);
        _buttonsTableLayoutPanel.Dock = DockStyle.Bottom;
        _buttonsTableLayoutPanel.Location = new Point(0, 101);
        _buttonsTableLayoutPanel.Name = "_buttonsTableLayoutPanel";
        _buttonsTableLayoutPanel.RowCount = 1;
        _buttonsTableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
        _buttonsTableLayoutPanel.Size = new Size(258, 42);
        _buttonsTableLayoutPanel.TabIndex = 3;
        //
        // _iconImage
        //
        _iconImage.Anchor = AnchorStyles.Left | AnchorStyles.Right;
        _iconImage.Location = new Point(3, 3);
        _iconImage.Name = "_iconImage";
        _iconImage.Size = new Size(32, 32);
        _iconImage.TabIndex = 8;
        _iconImage.TabStop = false;
        //
        // textDetails
        //
        textDetails.Dock = DockStyle.Fill;
        textDetails.Location = new Point(0, 70);
        textDetails.Margin = new Padding(2);
        textDetails.Multiline = true;
        textDetails.Name = "textDetails";
        textDetails.ReadOnly = true;
        textDetails.ScrollBars = ScrollBars.Both;
        textDetails.Size = new Size(258, 31);
        textDetails.TabIndex = 6;
        //
        // _tableLayoutPanel
        //
        _tableLayoutPanel.AutoSize = true;
        _tableLayoutPanel.ColumnCount = 2;
        _tableLayoutPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 38F));
        _tableLayoutPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
        _tableLayoutPanel.Controls.Add(labelText, 1, 0);
        _tableLayoutPanel.Controls.Add(_iconImage, 0, 0);
        _tableLayoutPanel.Dock = DockStyle.Top;
        _tableLayoutPanel.Location = new Point(0, 27);
        _tableLayoutPanel.Name = "_tableLayoutPanel";
        _tableLayoutPanel.RowCount = 2;
        _tableLayoutPanel.RowStyles.Add(new RowStyle());
        _tableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Absolute, 5F));
        _tableLayoutPanel.Size = new Size(258, 43);
        _tableLayoutPanel.TabIndex = 9;
        //
        // ModalDetailedMessageBoxForm
        //
        AutoScaleDimensions = new SizeF(6F, 13F);
        AutoScaleMode = AutoScaleMode.Font;
        AutoSizeMode = AutoSizeMode.GrowAndShrink;
        ClientSize = new Size(258, 143);
        Controls.Add(textDetails);
        Controls.Add(_tableLayoutPanel);
        Controls.Add(_buttonsTableLayoutPanel);
        Controls.Add(showDetailsCheckBox);
        Margin = new Padding(2);
        MinimumSize = new Size(274, 182);
        Name = "ModalDetailedMessageBoxForm";
        Text = "ModalDetailedMessageBoxForm";
        _buttonsPanel.ResumeLayout(false);
        _buttonsPanel.PerformLayout();
        _buttonsTableLayoutPanel.ResumeLayout(false);
        _buttonsTableLayoutPanel.PerformLayout();
        ((ISupportInitialize)_iconImage).EndInit();
        _tableLayoutPanel.ResumeLayout(false);
        _tableLayoutPanel.PerformLayout();
        ResumeLayout(false);
        PerformLayout();
    }

    #endregion Private Methods
}
