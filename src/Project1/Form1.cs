/*
 * A Windows Forms window with a caption and one PRINT button whose click drives a label printer
 * through native functions imported from CDFPSK.DLL. The click handler opens a port, sets darkness
 * and speed, draws a barcode, a line, TrueType text and built-in-font text, then prints and closes
 * the port, in that order. A static field holds a default form instance. Either the DefInstance
 * getter fills it, or the constructor does when the form's type declares the entry point. Main
 * starts the message loop on a new form.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Project1
{
    internal class Form1 : System.Windows.Forms.Form
    {
        #region "Windows Form Designer generated code "
		/// <summary>
		/// Registers this instance as the shared default only if none exists yet, and then builds
		/// the controls.
		/// </summary>
		public Form1() : base()
		{
		    if (m_vb6FormDefInstance == null) {
		        // The flag is true only while the DefInstance getter is constructing a form, so
		        // that form claims the default slot here.
		        if (m_InitializingDefInstance) {
		            m_vb6FormDefInstance = this;
		        }else {
                    try {
                        //For the start-up form, the first instance created is the default instance.
                        if (ReferenceEquals(System.Reflection.Assembly.GetExecutingAssembly().EntryPoint.DeclaringType,this.GetType())) {
                            m_vb6FormDefInstance = this;
                        }
                    }
                    catch (Exception ex) {
                        // Any exception, such as a null EntryPoint when the assembly has no entry
                        // point, is recorded and then cleared at once. The form simply does not
                        // become the default, and construction goes on.
                        Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
                        Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
                    }
                }
            }
			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}

		/// <summary>
		/// Windows Forms needs a single-threaded apartment for COM-based features such as the
		/// clipboard and drag-and-drop.
		/// </summary>
		[STAThread]
		public static void Main()
		{
            // Blocks until this form closes, which ends the application.
            System.Windows.Forms.Application.Run(new Form1());
		}

		//Form overrides dispose to clean up the component list.
		protected override void Dispose(bool Disposing)
		{
			// Only the explicit dispose path releases the container. The finalizer path passes
			// false and leaves managed objects alone.
			if (Disposing) {
				if ((components != null)) {
					components.Dispose();
				}
			}
			base.Dispose(Disposing);
		}

		/// <summary>
		/// Owns ToolTip1, so disposing this container in Dispose also disposes the tooltip.
		/// </summary>
		private System.ComponentModel.IContainer components;
		public ToolTip ToolTip1;

		[AccessedThroughProperty("Command1")]
		private Button _Command1;

		[AccessedThroughProperty("Label1")]
		private Label _Label1;

		/// <summary>
		/// Assigning a button moves the Click subscription from the old button to the new one. Only
		/// the current button then runs Command1_Click. Synchronized makes the setter lock on the
		/// form instance.
		/// </summary>
		public virtual System.Windows.Forms.Button Command1
		{
			get { return _Command1; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Command1 != null)
                {
                    // Without this, a replaced button would keep invoking the handler.
                    _Command1.Click -= Command1_Click;
                }

                _Command1 = value;
                if (_Command1 != null)
                {
                    _Command1.Click += Command1_Click;
                }
            }
		}

		public virtual System.Windows.Forms.Label Label1
		{
			get { return _Label1; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set { _Label1 = value; }
		}

        /// <summary>
        /// Command1 is assigned through its property, and that assignment is what hooks up the
        /// Click handler. The container is created before ToolTip1 so that the tooltip can be
        /// registered in it.
        /// </summary>
        [DebuggerStepThrough()]private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            ToolTip1.Active = true;
            this.Command1 = new System.Windows.Forms.Button();
            this.Label1 = new System.Windows.Forms.Label();
            this.Text = "POSTEK PRINTER";
            this.ClientSize = new System.Drawing.Size(440, 346);
            this.Location = new System.Drawing.Point(4, 23);
            this.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation;
            this.AutoScaleBaseSize = new System.Drawing.Size(6, 14);
            this.BackColor = System.Drawing.SystemColors.Control;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable;
            this.ControlBox = true;
            this.Enabled = true;
            this.KeyPreview = false;
            this.MaximizeBox = true;
            this.MinimizeBox = true;
            this.Cursor = System.Windows.Forms.Cursors.Default;
            this.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.ShowInTaskbar = true;
            this.HelpButton = false;
            this.WindowState = System.Windows.Forms.FormWindowState.Normal;
            this.Name = "Form1";
            this.Command1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.Command1.Text = "PRINT";
            this.Command1.Size = new System.Drawing.Size(113, 25);
            this.Command1.Location = new System.Drawing.Point(136, 168);
            this.Command1.TabIndex = 1;
            this.Command1.BackColor = System.Drawing.SystemColors.Control;
            this.Command1.CausesValidation = true;
            this.Command1.Enabled = true;
            this.Command1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Command1.Cursor = System.Windows.Forms.Cursors.Default;
            this.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Command1.TabStop = true;
            this.Command1.Name = "Command1";
            this.Label1.Text = "ONLY TEST FOR POSTEK PRINTER";
            this.Label1.Size = new System.Drawing.Size(185, 17);
            this.Label1.Location = new System.Drawing.Point(104, 48);
            this.Label1.TabIndex = 0;
            this.Label1.TextAlign = System.Drawing.ContentAlignment.TopLeft;
            this.Label1.BackColor = System.Drawing.SystemColors.Control;
            this.Label1.Enabled = true;
            this.Label1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label1.Cursor = System.Windows.Forms.Cursors.Default;
            this.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.Label1.UseMnemonic = true;
            this.Label1.Visible = true;
            this.Label1.AutoSize = false;
            this.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.Label1.Name = "Label1";
            this.Controls.Add(this.Command1);
            this.Controls.Add(this.Label1);
        }
        #endregion

        #region "Upgrade Support "

        /// <summary>
        /// Shared across all Form1 instances, and written by both the constructor and DefInstance.
        /// </summary>
        private static Form1 m_vb6FormDefInstance;
        /// <summary>
        /// Signals the constructor that the form under construction is the one DefInstance asked
        /// for.
        /// </summary>
        private static bool m_InitializingDefInstance;
        /// <summary>
        /// Lazily returns the default form and builds a fresh one when the stored form is missing
        /// or has been disposed. A closed default form is therefore replaced rather than reused.
        /// </summary>
        public static Form1 DefInstance
        {
            get
            {
                if (m_vb6FormDefInstance == null || m_vb6FormDefInstance.IsDisposed)
                {
                    // Set before construction so that the constructor stores itself as the
                    // default. The assignment on the next line then stores the same object again.
                    m_InitializingDefInstance = true;
                    m_vb6FormDefInstance = new Form1();
                    m_InitializingDefInstance = false;
                }
                return m_vb6FormDefInstance;
            }
            set
            {
                // Setting null forces the next get to build a new form.
                m_vb6FormDefInstance = value;
            }
        }

		#endregion 

		#region "Printer Low Level API"
		/// <summary>
		/// All imports use ANSI strings. Strings are marshaled as VBByRefStr, which requires them
		/// to be passed by ref so the native side can write back into the managed string.
		/// SetLastError lets Marshal.GetLastWin32Error read the native error code after a call.
		/// </summary>
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_Getinfo", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern short PTK_Getinfo();
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_SetPrintSpeed", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern int PTK_SetPrintSpeed(short speed);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_SetDarkness", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern int PTK_SetDarkness(short darkness);
		
		/// <summary>
		/// Takes position, direction, type code, bar widths and height, a one-byte option, and the
		/// data string, all as they are passed in.
		/// </summary>
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_DrawBarcode", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern int PTK_DrawBarcode(int px, int py, int pdirec, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref string typee, int NarrowWidth, int pHorizontal, int pVertical, byte ptext, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref string pstr);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "OpenPort", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern int OpenPort(int OP);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "ClosePort", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern void ClosePort();
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_DrawTextTrueTypeW", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern int PTK_DrawTextTrueTypeW(int x, int y, int FHeight, int FWidth, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref string FType, int Fspin, int FWeight, int FItalic, int FUnline, int FStrikeOut, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref string id_name, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref string data);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_PcxGraphicsDel", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern int PTK_PcxGraphicsDel([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref string pid);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_PcxGraphicsDownload", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern int PTK_PcxGraphicsDownload([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref string pcxname, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref string pcxpath);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_PrintLabel", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern int PTK_PrintLabel(short number, short cpnumber);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_PrintPCX", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern int PTK_PrintPCX(short px, short py, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref string filename);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_DrawPcxGraphics", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern int PTK_DrawPcxGraphics(int x, int y, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref string gname);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_DrawLineOr", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern int PTK_DrawLineOr(short px, short py, short plength, short pH);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "GetErrState", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern short GetErrState();
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_SetLabelHeight", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern short PTK_SetLabelHeight(short lheight, short gapH);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_SetLabelWidth", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern short PTK_SetLabelWidth(short lwidth);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "SetPCComPort", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern short SetPCComPort(short BaudRate, bool HandShake);
		
		[global::System.Runtime.InteropServices.DllImport("CDFPSK.DLL", EntryPoint = "PTK_DrawText", ExactSpelling = true, CharSet = global::System.Runtime.InteropServices.CharSet.Ansi, SetLastError = true)]
		private static extern int PTK_DrawText(short px, short py, short pdirec, short pFont, short pHorizontal, short pVertical, byte ptext, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.VBByRefStr)] ref string pstr);

		#endregion

        /// <summary>
        /// The port must be opened before any setting or drawing call. Printing comes after all
        /// drawing calls, and ClosePort comes last, so each click opens and closes the port once.
        /// </summary>
        private void Command1_Click(System.Object eventSender, System.EventArgs eventArgs)
        {
            OpenPort(1);
            PTK_SetDarkness(10);
            PTK_SetPrintSpeed(4);

            // This 30-character string is the barcode content. It is a local because the by-ref
            // marshaling may change it.
            string str = "123456789012345678901234567890";
            int px = 20, py = 10, pdirec = 0;
            string typee = "1";
            int NarrowWidth = 2, Horizontal = 2, Vertical = 60;
            byte pN = 66;
            // typee and str are passed by ref as the VBByRefStr marshaling requires, so both
            // locals may hold native-side edits afterwards.
            PTK_DrawBarcode(px, py, pdirec, ref typee, NarrowWidth, Horizontal, Vertical, pN, ref str);

            // The int literals convert implicitly to the short parameters because each value fits
            // in a short.
            PTK_DrawLineOr(50, 180, 2, 100);

            // Position, height and width of the TrueType text, with no rotation.
            int x = 80, y = 50, FHeight = 40, Fspin = 0;
            string FType = "Arial";
            // Weight 400 with italic, underline and strikeout all zero.
            int FWidth = 1, FWeight = 400, FItalic = 0, FUnline = 0, FStrikeOut = 0;
            string id_name = "AB", Data = "PosteK Printer";
            // FType, id_name and Data must be variables, not literals, because they are passed by
            // ref.
            PTK_DrawTextTrueTypeW(x, y, FHeight, FWidth, ref FType, Fspin, FWeight, FItalic, FUnline, FStrikeOut, ref id_name, ref Data);

            // Declared as short to match the PTK_DrawText signature, which takes shorts rather
            // than ints.
            short Px = 100, Py = 100, pDirec = 0, pFont = 2, pHorizontal = 1, pVertical = 1;
            byte pText = 78;// N
            string pStr = "7777";
            PTK_DrawText(Px, Py, pDirec, pFont, pHorizontal, pVertical, pText, ref pStr);
            // Passes 2 and 1 to the number and cpnumber parameters. It runs after every drawing
            // call above, so all of them are issued before printing.
            PTK_PrintLabel(2, 1);
            // Pairs with OpenPort at the top of the handler.
            ClosePort();
        }
    }
}
