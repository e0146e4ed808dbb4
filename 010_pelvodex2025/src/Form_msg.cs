/*
 * Designer-built warning dialog: a fixed tool window centred on screen, holding two labels and one
 * button. The labels start as blank text and size themselves to whatever text is later assigned
 * through the Label1 and Label2 properties.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using Dorteren2000_2025;
using Microsoft.VisualBasic.CompilerServices;

namespace pelvodex2025
{
    [LicenseProvider(typeof(DorterenLicenseProvider))]
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class Form_msg : Form
    {
        private System.ComponentModel.IContainer components;
        [System.Runtime.CompilerServices.AccessedThroughProperty("Label2")]
        private System.Windows.Forms.Label _Label2;
        [System.Runtime.CompilerServices.AccessedThroughProperty("Label1")]
        private System.Windows.Forms.Label _Label1;
        [System.Runtime.CompilerServices.AccessedThroughProperty("Button1")]
        private System.Windows.Forms.Button _Button1;

        /// <summary>
        /// InitializeComponent creates the controls, so the Label1, Label2 and Button1 properties
        /// return null until it has run.
        /// </summary>
        public Form_msg()
        {
            e2vtg3P6cIKKZX1wD5.eMXEbkTbTf0VbTYqKk.Initialize();
            InitializeComponent();
        }

        static Form_msg()
        {
            System.ComponentModel.LicenseManager.Validate(typeof(Form_msg));
        }

        /// <summary>
        /// Disposes the designer container only when called through Dispose() and only when a
        /// container exists. base.Dispose sits in finally, so the form itself is released even if
        /// that call throws.
        /// </summary>
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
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
        /// SuspendLayout first, then ResumeLayout(false) and PerformLayout at the end, so the form
        /// lays out once after all three controls exist. AutoScaleMode.Font with the 6x13 base
        /// rescales positions and sizes when the system font differs from that base.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.Label2 = new Label();
            this.Label1 = new Label();
            this.Button1 = new Button();
            this.SuspendLayout();
            // 
            // Label2
            // 
            this.Label2.AutoSize = true;
            this.Label2.Location = new Point(19, 44);
            this.Label2.Name = "Label2";
            this.Label2.Size = new Size(16, 13);
            this.Label2.TabIndex = 5;
            this.Label2.Text = "       ";
            // 
            // Label1
            // 
            this.Label1.AutoSize = true;
            this.Label1.Location = new Point(19, 18);
            this.Label1.Name = "Label1";
            this.Label1.Size = new Size(16, 13);
            this.Label1.TabIndex = 4;
            this.Label1.Text = "       ";
            // 
            // Button1
            // 
            this.Button1.Location = new Point(254, 62);
            this.Button1.Name = "Button1";
            this.Button1.Size = new Size(84, 31);
            this.Button1.TabIndex = 3;
            this.Button1.Text = "Button1";
            this.Button1.UseVisualStyleBackColor = true;
            // 
            // Form_msg
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(357, 110);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.Label1);
            this.Controls.Add(this.Button1);
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.Name = "Form_msg";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Warning!!!...메세지";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        /// <summary>
        /// The Synchronized attribute makes each setter call lock on the form instance; the getter
        /// takes no lock.
        /// </summary>
        internal virtual Label Label2
        {
            [System.Diagnostics.DebuggerNonUserCode()]
                get
                {
                return _Label2;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
                [System.Diagnostics.DebuggerNonUserCode()]
                set
                {
                _Label2 = value;
            }
        }

        internal virtual Label Label1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
                get
                {
                return _Label1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
                [System.Diagnostics.DebuggerNonUserCode()]
                set
                {
                _Label1 = value;
            }
        }

        internal virtual Button Button1
        {
            [System.Diagnostics.DebuggerNonUserCode()]
                get
                {
                return _Button1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
                [System.Diagnostics.DebuggerNonUserCode()]
                set
                {
                _Button1 = value;
            }
        }
    }
}
