/*
 * Modal dialog that lets the user edit a rectangle's width and height, a square's length and a
 * circle's radius as text. ShowMe copies the caller's values into private working objects, Setup
 * writes them into the text boxes, and ShowDialog blocks until the dialog closes. Only the OK
 * handler sets OKPressed and calls UpdateObjects, which turns the box text back into numbers on
 * the working objects; ShowMe then copies those numbers back to the caller's objects. Closing the
 * dialog any other way leaves the caller's objects untouched.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using TelreTro.QVB.SampleDLL.My.Resources;

namespace TelreTro.QVB.SampleDLL
{
    [DesignerGenerated()]
    public class GeometryForm : Form
    {
        // Form overrides dispose to clean up the component list.
        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            // The finally block makes sure the base form is disposed even if disposing the
            // component container throws.
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(GeometryForm));
            cmdOK = new System.Windows.Forms.Button();
            GroupBox1 = new System.Windows.Forms.GroupBox();
            txtRadius = new System.Windows.Forms.TextBox();
            txtLength = new System.Windows.Forms.TextBox();
            txtHeight = new System.Windows.Forms.TextBox();
            txtWidth = new System.Windows.Forms.TextBox();
            lblRadius = new System.Windows.Forms.Label();
            lblLength = new System.Windows.Forms.Label();
            lblWidth = new System.Windows.Forms.Label();
            lblHeight = new System.Windows.Forms.Label();
            lblCircle = new System.Windows.Forms.Label();
            lblSquare = new System.Windows.Forms.Label();
            lblRectangle = new System.Windows.Forms.Label();
            cmdCancel = new System.Windows.Forms.Button();
            GroupBox1.SuspendLayout();
            SuspendLayout();
            // 
            // cmdOK
            // 
            resources.ApplyResources(cmdOK, "cmdOK");
            cmdOK.Name = "cmdOK";
            cmdOK.UseVisualStyleBackColor = true;
            // 
            // GroupBox1
            // 
            GroupBox1.Controls.Add(txtRadius);
            GroupBox1.Controls.Add(txtLength);
            GroupBox1.Controls.Add(txtHeight);
            GroupBox1.Controls.Add(txtWidth);
            GroupBox1.Controls.Add(lblRadius);
            GroupBox1.Controls.Add(lblLength);
            GroupBox1.Controls.Add(lblWidth);
            GroupBox1.Controls.Add(lblHeight);
            GroupBox1.Controls.Add(lblCircle);
            GroupBox1.Controls.Add(lblSquare);
            GroupBox1.Controls.Add(lblRectangle);
            resources.ApplyResources(GroupBox1, "GroupBox1");
            GroupBox1.Name = "GroupBox1";
            GroupBox1.TabStop = false;
            // 
            // txtRadius
            // 
            resources.ApplyResources(txtRadius, "txtRadius");
            txtRadius.Name = "txtRadius";
            // 
            // txtLength
            // 
            resources.ApplyResources(txtLength, "txtLength");
            txtLength.Name = "txtLength";
            // 
            // txtHeight
            // 
            resources.ApplyResources(txtHeight, "txtHeight");
            txtHeight.Name = "txtHeight";
            // 
            // txtWidth
            // 
            resources.ApplyResources(txtWidth, "txtWidth");
            txtWidth.Name = "txtWidth";
            // 
            // lblRadius
            // 
            resources.ApplyResources(lblRadius, "lblRadius");
            lblRadius.Name = "lblRadius";
            // 
            // lblLength
            // 
            resources.ApplyResources(lblLength, "lblLength");
            lblLength.Name = "lblLength";
            // 
            // lblWidth
            // 
            resources.ApplyResources(lblWidth, "lblWidth");
            lblWidth.Name = "lblWidth";
            // 
            // lblHeight
            // 
            resources.ApplyResources(lblHeight, "lblHeight");
            lblHeight.Name = "lblHeight";
            // 
            // lblCircle
            // 
            resources.ApplyResources(lblCircle, "lblCircle");
            lblCircle.Name = "lblCircle";
            // 
            // lblSquare
            // 
            resources.ApplyResources(lblSquare, "lblSquare");
            lblSquare.Name = "lblSquare";
            // 
            // lblRectangle
            // 
            resources.ApplyResources(lblRectangle, "lblRectangle");
            lblRectangle.Name = "lblRectangle";
            // 
            // cmdCancel
            // 
            cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            resources.ApplyResources(cmdCancel, "cmdCancel");
            cmdCancel.Name = "cmdCancel";
            cmdCancel.UseVisualStyleBackColor = true;
            // 
            // GeometryForm
            // 
            AcceptButton = cmdOK;
            resources.ApplyResources(this, "$this");
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            CancelButton = cmdCancel;
            Controls.Add(cmdCancel);
            Controls.Add(GroupBox1);
            Controls.Add(cmdOK);
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "GeometryForm";
            ShowInTaskbar = false;
            GroupBox1.ResumeLayout(false);
            GroupBox1.PerformLayout();
            ResumeLayout(false);
        }

        /// <summary>
        /// This wrapper keeps cmdOK_Click attached to whichever button the property holds. The
        /// setter detaches the handler from the old button before storing the new one, so
        /// reassigning never leaves the handler on two buttons. InitializeComponent assigns through
        /// this property, which is how the OK button gets its handler.
        /// </summary>
        internal virtual Button cmdOK
        {
            get
            {
                return _cmdOK;
            }

            // Synchronized makes the setter lock on the form instance while the handler is
            // swapped.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler obj = cmdOK_Click;
                if (_cmdOK != null)
                {
                    _cmdOK.Click -= obj;
                }

                _cmdOK = value;
                if (_cmdOK != null)
                {
                    _cmdOK.Click += obj;
                }
            }
        }

        private Button _cmdOK;
        /// <summary>
        /// The remaining control properties only store the control; none of them attaches a
        /// handler.
        /// </summary>
        internal virtual GroupBox GroupBox1
        {
            get
            {
                return _GroupBox1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _GroupBox1 = value;
            }
        }

        private GroupBox _GroupBox1;
        internal virtual TextBox txtRadius
        {
            get
            {
                return _txtRadius;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtRadius = value;
            }
        }

        private TextBox _txtRadius;
        internal virtual TextBox txtLength
        {
            get
            {
                return _txtLength;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtLength = value;
            }
        }

        private TextBox _txtLength;
        internal virtual TextBox txtHeight
        {
            get
            {
                return _txtHeight;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtHeight = value;
            }
        }

        private TextBox _txtHeight;
        internal virtual TextBox txtWidth
        {
            get
            {
                return _txtWidth;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _txtWidth = value;
            }
        }

        private TextBox _txtWidth;
        internal virtual Label lblRadius
        {
            get
            {
                return _lblRadius;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblRadius = value;
            }
        }

        private Label _lblRadius;
        internal virtual Label lblLength
        {
            get
            {
                return _lblLength;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblLength = value;
            }
        }

        private Label _lblLength;
        internal virtual Label lblWidth
        {
            get
            {
                return _lblWidth;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblWidth = value;
            }
        }

        private Label _lblWidth;
        internal virtual Label lblHeight
        {
            get
            {
                return _lblHeight;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblHeight = value;
            }
        }

        private Label _lblHeight;
        internal virtual Label lblCircle
        {
            get
            {
                return _lblCircle;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblCircle = value;
            }
        }

        private Label _lblCircle;
        internal virtual Label lblSquare
        {
            get
            {
                return _lblSquare;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblSquare = value;
            }
        }

        private Label _lblSquare;
        internal virtual Label lblRectangle
        {
            get
            {
                return _lblRectangle;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _lblRectangle = value;
            }
        }

        private Label _lblRectangle;
        /// <summary>
        /// No click handler is needed here. InitializeComponent gives this button
        /// DialogResult.Cancel and makes it the form's CancelButton, so pressing it or Escape
        /// closes the dialog without setting OKPressed.
        /// </summary>
        internal virtual Button cmdCancel
        {
            get
            {
                return _cmdCancel;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _cmdCancel = value;
            }
        }

        private Button _cmdCancel;

        /// <summary>
        /// Only cmdOK_Click sets this flag; ShowMe reads it after the dialog closes to decide
        /// whether to write the edits back.
        /// </summary>
        private bool OKPressed;
        /// <summary>
        /// Working copies edited by the dialog, so the caller's objects change only when OK is
        /// pressed.
        /// </summary>
        private Rectangle mRectangle;
        private Square mSquare;
        private Circle mCircle;

        public GeometryForm()
        {
            // The working objects exist before InitializeComponent runs and before any ShowMe
            // call, so Setup always has something to read.
            mRectangle = new Rectangle();
            mSquare = new Square();
            mCircle = new Circle();
            // This call is required by the Windows Form Designer.
            InitializeComponent();
        }

        public void ShowMe(Rectangle rectangle, Square square, Circle circle)
        {
            // All three arguments are checked before anything is copied, so a null argument throws
            // without opening the dialog.
            if (rectangle is null)
            {
                throw new ArgumentNullException("rectangle");
            }

            if (square is null)
            {
                throw new ArgumentNullException("square");
            }

            if (circle is null)
            {
                throw new ArgumentNullException("circle");
            }

            // Values are copied one by one rather than keeping the caller's references. The circle
            // copy goes through Radius, so its diameter follows.
            mRectangle.Width = rectangle.Width;
            mRectangle.Height = rectangle.Height;
            mSquare.Length = square.Length;
            mCircle.Radius = circle.Radius;
            Setup();
            // This call blocks until the dialog closes; by then cmdOK_Click has already run
            // UpdateObjects if OK was pressed.
            ShowDialog();
            if (OKPressed == true)
            {
                // Write-back happens only after OK, using the values UpdateObjects parsed from the
                // boxes.
                rectangle.Width = mRectangle.Width;
                rectangle.Height = mRectangle.Height;
                square.Length = mSquare.Length;
                circle.Radius = mCircle.Radius;
            }
        }

        private void Setup()
        {
            // Numbers are formatted with the current culture, matching how they are parsed back in
            // UpdateObjects.
            txtHeight.Text = mRectangle.Height.ToString(CultureInfo.CurrentCulture);
            txtWidth.Text = mRectangle.Width.ToString(CultureInfo.CurrentCulture);
            txtLength.Text = mSquare.Length.ToString(CultureInfo.CurrentCulture);
            txtRadius.Text = mCircle.Radius.ToString(CultureInfo.CurrentCulture);
        }

        private void UpdateObjects()
        {
            double result;
            // Any box whose text is not a valid number for the current culture, such as "abc" or
            // an empty box, is replaced by the Zero resource text before conversion. The parsed
            // result itself is discarded.
            if (double.TryParse(txtWidth.Text, out result) == false)
            {
                txtWidth.Text = Resources.Zero;
            }

            if (double.TryParse(txtHeight.Text, out result) == false)
            {
                txtHeight.Text = Resources.Zero;
            }

            if (double.TryParse(txtLength.Text, out result) == false)
            {
                txtLength.Text = Resources.Zero;
            }

            if (double.TryParse(txtRadius.Text, out result) == false)
            {
                txtRadius.Text = Resources.Zero;
            }
            // Update Visible Stuff
            txtWidth.Text = Conversions.ToDouble(txtWidth.Text).ToString(CultureInfo.CurrentCulture);
            // Each box is round-tripped through a double so it shows the value that will be
            // stored. In a culture that uses a period as the decimal point, "2.50" is displayed as
            // "2.5".
            txtHeight.Text = Conversions.ToDouble(txtHeight.Text).ToString(CultureInfo.CurrentCulture);
            // The fields are set from the already normalised text, so the stored number and the
            // displayed text agree.
            mRectangle.Width = Conversions.ToDouble(txtWidth.Text);
            mRectangle.Height = Conversions.ToDouble(txtHeight.Text);

            txtLength.Text = Conversions.ToDouble(txtLength.Text).ToString(CultureInfo.CurrentCulture);
            mSquare.Length = Conversions.ToDouble(txtLength.Text);

            txtRadius.Text = Conversions.ToDouble(txtRadius.Text).ToString(CultureInfo.CurrentCulture);
            // Setting Radius also updates the working circle's diameter, though only the radius is
            // copied back in ShowMe.
            mCircle.Radius = Conversions.ToDouble(txtRadius.Text);
        }

        private void cmdOK_Click(object sender, EventArgs e)
        {
            // The flag is set here so that ShowMe, resuming after ShowDialog, sees it.
            // UpdateObjects must run before Close so the working objects hold the edited values
            // when ShowMe copies them back.
            OKPressed = true;
            UpdateObjects();
            Close();
        }
    }
}
