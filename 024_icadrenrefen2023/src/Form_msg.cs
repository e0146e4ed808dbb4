/*
 * Defines a fixed-size, screen-centred window with two labels and one button; InitializeComponent,
 * called from the constructor, builds and places all three, and the Label1, Label2 and Button1
 * properties hold them.
 */
using System.ComponentModel;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace icad_renrefen_2023
{
    [LicenseProvider(typeof(eHlo7tPSxnT0STqo5V.ePD5qYvgRqdqhTNPDc))]
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
    public class Form_msg : Form
    {
        private IContainer components;
        [AccessedThroughProperty("Label2")]
        private Label _Label2;
        [AccessedThroughProperty("Label1")]
        private Label _Label1;
        [AccessedThroughProperty("Button1")]
        private Button _Button1;

        public Form_msg()
        {
            InitializeComponent();
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            // The finally block lets the base form release its resources even if disposing
            // components throws.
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

        /// <summary>
        /// Layout is suspended while controls are configured, then resumed and performed once; with
        /// AutoSize on, the 16x13 label sizes are refitted to their text.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            if(e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.eWVHxdvdya(4)) {
            } else {
                Label2 = new Label();
                Label1 = new Label();
                Button1 = new Button();
                SuspendLayout();
                Label2.AutoSize = true;
                Label2.Location = new System.Drawing.Point(19, 44);
                Label2.Name = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(448);
                Label2.Size = new System.Drawing.Size(16, 13);
                Label2.TabIndex = 5;
                Label2.Text = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(464);
                Label1.AutoSize = true;
                Label1.Location = new System.Drawing.Point(19, 18);
                Label1.Name = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(474);
                Label1.Size = new System.Drawing.Size(16, 13);
                Label1.TabIndex = 4;
                Label1.Text = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(490);
                Button1.Location = new System.Drawing.Point(254, 62);
                Button1.Name = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(500);
                Button1.Size = new System.Drawing.Size(84, 31);
                Button1.TabIndex = 3;
                Button1.Text = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(518);
                Button1.UseVisualStyleBackColor = true;
                AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
                AutoScaleMode = AutoScaleMode.Font;
                ClientSize = new System.Drawing.Size(357, 110);
                Controls.Add(Label2);
                Controls.Add(Label1);
                Controls.Add(Button1);
                FormBorderStyle = FormBorderStyle.FixedToolWindow;
                Name = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(526);
                StartPosition = FormStartPosition.CenterScreen;
                Text = e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.ekyHrWWdEQ(546);
                ResumeLayout(false);
                PerformLayout();
            }
        }

        internal virtual Label Label2
        {
            get
            {
                return _Label2;
            }

            // Synchronized locks on the form instance, so two threads cannot replace a control
            // reference at once.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label2 = value;
            }
        }

        internal virtual Label Label1
        {
            get
            {
                return _Label1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Label1 = value;
            }
        }

        internal virtual Button Button1
        {
            get
            {
                return _Button1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _Button1 = value;
            }
        }
    }
}
