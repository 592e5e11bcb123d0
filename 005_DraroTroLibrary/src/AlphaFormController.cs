using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DraroTro.Library
{

	/// <summary>
	/// This class will remove the title bar, client border and support controlbox button.
	/// (MinimizeBox and MaximizeBox and CloseBox)
	/// </summary>
	[ComVisible(true)]
	public class AlphaFormController : Form
	{
		internal const int ResizeCornerDiameter = 10;
		private const int TopResizeHeight = 6;
		private const int DefaultMinHeight = 40;
		private const int DefaultMinWidth = 240;
		internal static Padding DefaultPadding = new Padding(6, 30, 6, 6);

		private EventHandler<FormMoveEventArgs> moveHandler;
		private bool ignoreMinSizeConstraints;
		private Rectangle outerRectangle;
		private Rectangle clientRectangle;
		private GraphicsPath outerPath;
		private eResizeDirection resizeDirection;
		private eResizeDirection allowReszieFlags;
		private eFormControlBoxButtons formcontrolBoxButtons;
		private bool hoverClose;
		private bool hoverMin;
		private bool hoverMaxRestore;
		private bool pressClose;
		private bool pressMin;
		private bool pressMaxRestore;
		private int cornerRadius;
		private bool enableDropShadow;
		private int shadowSize;
		private bool resizable;
		private bool movable;

		///  <summary> enum for each Resize handled side </summary>
		[ComVisible(true)]
		public enum eResizeDirection
		{
			[ComVisible(true)]
			None = 0x0,
			[ComVisible(true)]
			Left = 0x1,
			[ComVisible(true)]
			TopLeft = 0x2,
			[ComVisible(true)]
			Top = 0x4,
			[ComVisible(true)]
			TopRight = 0x8,
			[ComVisible(true)]
			Right = 0x10,
			[ComVisible(true)]
			BottomRight = 0x20,
			[ComVisible(true)]
			Bottom = 0x40,
			[ComVisible(true)]
			BottomLeft = 0x80
		}

		public event EventHandler<FormMoveEventArgs> Move
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			[ComVisible(true)]
			add
			{
				moveHandler = (EventHandler<FormMoveEventArgs>)System.Delegate.Combine(moveHandler, value);
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			[ComVisible(true)]
			remove
			{
				moveHandler = (EventHandler<FormMoveEventArgs>)System.Delegate.Remove(moveHandler, value);
			}
		}

		/// <summary>Get or set the CornerRadius in pixels for the Control Border</summary>
		[ComVisible(true)]
		public int CornerRadius { [ComVisible(true)] get { return cornerRadius; } [ComVisible(true)] set { cornerRadius = value; } }


		/// <summary> Get or set a value indicating if the form has a drop shadow or not</summary>
		[ComVisible(true)]
		public bool EnableDropShadow { [ComVisible(true)] get { return enableDropShadow; } [ComVisible(true)] set { enableDropShadow = value; } }

		/// <summary>Get or set the ShadowSize around the edge of the form</summary>
		[ComVisible(true)]
		public int ShadowSize { [ComVisible(true)] get { return shadowSize; } [ComVisible(true)] set { shadowSize = value; } }


		/// <summary>Get or set a value indicating if the form should ignore minimum size constraints</summary>
		[ComVisible(true)]
		public bool IgnoreMinimumSizeConstraints
		{
			[ComVisible(true)] get { return ignoreMinSizeConstraints; }
			[ComVisible(true)] set { ignoreMinSizeConstraints = value; }
		}

		/// <summary>
		/// Same as the Form.MinimumSize property,
		/// but when "IgnoreMinimumSizeConstraints" is true - always returns a Size of 0,0
		/// </summary>
		[ComVisible(true)]
		public override Size MinimumSize
		{
			[ComVisible(true)] get
			{
				if (ignoreMinSizeConstraints)
				{
					return new Size(0, 0);
				}
				return base.MinimumSize;
			}
			[ComVisible(true)] set { base.MinimumSize = value; }
		}

		/// <summary>Get the drawing surface for the entire form</summary>
		[ComVisible(true)]
		public Rectangle OuterRectangle { [ComVisible(true)] get { return outerRectangle; } }

		[ComVisible(true)]
		public Rectangle ClientRectangle { [ComVisible(true)] get { return clientRectangle; } }


		/// <summary>Get the path for the entire form for making the rounded corners</summary>
		[ComVisible(true)]
		public GraphicsPath OuterPath { [ComVisible(true)] get { return outerPath; } }




		/// <summary>get or set a value indicating if the form can be resized</summary>
		[ComVisible(true)]
		public bool Resizable { [ComVisible(true)] get { return resizable; } [ComVisible(true)] set { resizable = value; } }


		/// <summary>Get or set a value indicating if the form can be moved on the screen</summary>
		[ComVisible(true)]
		public bool Movable { [ComVisible(true)] get { return movable; } [ComVisible(true)] set { movable = value; } }

		private eResizeDirection ResizeDirection
		{
			get { return resizeDirection; }
			set
			{
				resizeDirection = value;
				if (value == eResizeDirection.Left)
				{
					Cursor = Cursors.SizeWE;
					return;
				}
				if (value == eResizeDirection.Right)
				{
					Cursor = Cursors.SizeWE;
				}

				else if (value == eResizeDirection.Top)
				{
					Cursor = Cursors.SizeNS;
				}
				else if (value == eResizeDirection.Bottom)
				{
					Cursor = Cursors.SizeNS;
				}
				else if (value == eResizeDirection.BottomLeft)
				{
					Cursor = Cursors.SizeNESW;
				}
				else if (value == eResizeDirection.TopRight)
				{
					Cursor = Cursors.SizeNESW;
				}
				else if (value == eResizeDirection.BottomRight)
				{
					Cursor = Cursors.SizeNWSE;
				}
				else if (value == eResizeDirection.TopLeft)
				{
					Cursor = Cursors.SizeNWSE;
				}
				else
				{
					Cursor = Cursors.Default;
				}
			}
		}

		/// <summary>Get or set the Flags for the Resize Direction</summary>
		[ComVisible(true)]
		public eResizeDirection AllowResizeFlags { [ComVisible(true)] get { return allowReszieFlags; } [ComVisible(true)] set { allowReszieFlags = value; } }





		/// <summary>
		/// Constructor for a Form Controller.
		/// </summary>
		public AlphaFormController()
		{
			allowReszieFlags = eResizeDirection.Bottom | eResizeDirection.BottomLeft | eResizeDirection.BottomRight
								 | eResizeDirection.Left | eResizeDirection.Right | eResizeDirection.Top
								 | eResizeDirection.TopLeft | eResizeDirection.TopRight;

			FormBorderStyle = FormBorderStyle.None;
			this.Padding = DefaultPadding;

			ResizeDirection = eResizeDirection.None;

			Movable = true;
			Resizable = true;

			FormControlBoxButtons = eFormControlBoxButtons.MinMaxClose;


			SetMaxBounds();


			// Attach to our own events       
			MouseMove += new MouseEventHandler(this.OnMouseMove);
			MouseDown += new MouseEventHandler(this.OnMouseDown);
		}

		private void OnMouseMove(object sender, MouseEventArgs e)
		{
			if (PressMin || PressMaxRestore || PressClose)
			{
				if (PressMin)
					PressMin = GetMinimizeRectangle().Contains(e.Location);
				else if (PressMaxRestore)
					PressMaxRestore = GetMaximizeRectangle().Contains(e.Location);
				else if (PressClose)
					PressClose = GetCloseRectangle().Contains(e.Location);
			}
			else
			{
				HoverClose = GetCloseRectangle().Contains(e.Location);
				HoverMin = GetMinimizeRectangle().Contains(e.Location) && (FormControlBoxButtons != eFormControlBoxButtons.Close);
				HoverMaxRestore = GetMaximizeRectangle().Contains(e.Location) && FormControlBoxButtons == eFormControlBoxButtons.MinMaxClose;
				if (HoverClose || HoverMin || HoverMaxRestore)
				{
					Cursor = Cursors.Default;
				}

				else if (Resizable)
				{
					if (GetTopLeftResizeRectangle().Contains(e.Location) && (AllowResizeFlags & eResizeDirection.TopLeft) == eResizeDirection.TopLeft)
					{
						ResizeDirection = eResizeDirection.TopLeft;
					}
					else if (GetBottomLeftResizeRectangle().Contains(e.Location))
					{
						if ((AllowResizeFlags & eResizeDirection.BottomLeft) == eResizeDirection.BottomLeft)
							ResizeDirection = eResizeDirection.BottomLeft;
					}
					else if (GetBottomRightResizeRectangle().Contains(e.Location))
					{
						if ((AllowResizeFlags & eResizeDirection.BottomRight) == eResizeDirection.BottomRight)
							ResizeDirection = eResizeDirection.BottomRight;
					}
					else if (GetTopRightResizeRectangle().Contains(e.Location))
					{
						if ((AllowResizeFlags & eResizeDirection.TopRight) == eResizeDirection.TopRight)
							ResizeDirection = eResizeDirection.TopRight;
					}
					else if (GetLeftResizeRectangle().Contains(e.Location))
					{
						if ((AllowResizeFlags & eResizeDirection.Left) == eResizeDirection.Left)
							ResizeDirection = eResizeDirection.Left;
					}
					else if (GetRightResizeRectangle().Contains(e.Location))
					{
						if ((AllowResizeFlags & eResizeDirection.Right) == eResizeDirection.Right)
							ResizeDirection = eResizeDirection.Right;
					}
					else if (GetTopResizeRectangle().Contains(e.Location))
					{
						if ((AllowResizeFlags & eResizeDirection.Top) == eResizeDirection.Top)
							ResizeDirection = eResizeDirection.Top;
					}
					else if (GetBottomResizeRectangle().Contains(e.Location))
					{
						if ((AllowResizeFlags & eResizeDirection.Bottom) == eResizeDirection.Bottom)
							ResizeDirection = eResizeDirection.Bottom;
					}
					else
						ResizeDirection = eResizeDirection.None;
				}
			}
		}

		private void OnMouseDown(object sender, MouseEventArgs e)
		{
			if (e.Button == MouseButtons.Left)
			{
				// setting ControlBox buttons pressed states

				Rectangle closeRect = GetCloseRectangle();
				if (closeRect.Contains(e.Location))
				{
					PressClose = true;
					return;
				}
				Rectangle minRect = GetMinimizeRectangle();
				if (minRect.Contains(e.Location))
				{
					PressMin = true;
					return;
				}
				Rectangle maxRect = GetMaximizeRectangle();
				if (maxRect.Contains(e.Location))
				{
					PressMaxRestore = true;
					return;
				}

				//Form Moving
				Rectangle rect = GetFormMoveRectangle();

				if (rect.Contains(e.Location))
				{
					if (Movable)
						MoveForm();
				}
				else
				{
					// Form Resizing
					if ((AllowResizeFlags & resizeDirection) == resizeDirection)
					{
						ResizeForm(resizeDirection);
					}
				}
			}
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			PressClose = false;
			PressMin = false;
			PressMaxRestore = false;

			if (e.Button == MouseButtons.Left)
			{
				// setting ControlBox buttons

				Rectangle closeRect = GetCloseRectangle();
				if (closeRect.Contains(e.Location))
				{
					Close();
					return;
				}
				Rectangle minRect = GetMinimizeRectangle();
				if (minRect.Contains(e.Location))
				{
					MinimizeForm();
					if (moveHandler != null)
						moveHandler(this, new FormMoveEventArgs(Location.X, Location.Y, Width, Height));
				}
				else
				{
					Rectangle maxRect = GetMaximizeRectangle();
					if (maxRect.Contains(e.Location))
					{
						MaximizeRestoreForm();
						if (moveHandler != null)
							moveHandler(this, new FormMoveEventArgs(Location.X, Location.Y, Width, Height));
					}
				}
			}

			base.OnMouseUp(e);
		}

		protected override void OnResize(System.EventArgs e)
		{
			UpdateClientArea();
			base.OnResize(e);
		}


		private void SetMaxBounds()
		{
			MaximizedBounds = Screen.GetWorkingArea(this);
		}


		/// <summary>Changes the state of the form to iconic or minimized</summary>
		[ComVisible(true)]
		public void MinimizeForm()
		{
			WinAPI.ShowWindow(Handle, WinAPI.WindowShowStyle.Minimize);
		}

		/// <summary>Changes the state of the form to Maximized or restores it</summary>
		[ComVisible(true)]
		public void MaximizeRestoreForm()
		{
			if (WindowState != FormWindowState.Maximized)
			{
				SetMaxBounds();
				WinAPI.ShowWindow(Handle, WinAPI.WindowShowStyle.Maximize);
			}
			else
				WinAPI.ShowWindow(Handle, WinAPI.WindowShowStyle.Restore);
		}

		private void MoveForm()
		{
			WinAPI.ReleaseCapture();
			WinAPI.SendMessage(Handle, WinAPI.WM_NCLBUTTONDOWN, WinAPI.HitTest.HTCAPTION, 0);
		}

		private void ResizeForm(eResizeDirection direction)
		{
			IntPtr hWnd = Handle;
			int hitTest = -1;

			// based on WinAPI.HitTest
			if (direction == eResizeDirection.Left)
			{
				hitTest = WinAPI.HitTest.HTLEFT;
			}
			else if (direction == eResizeDirection.TopLeft)
			{
				hitTest = WinAPI.HitTest.HTTOPLEFT;
			}

			else if (direction == eResizeDirection.Top)
			{
				hitTest = WinAPI.HitTest.HTTOP;
			}

			else if (direction == eResizeDirection.TopRight)
			{
				hitTest = WinAPI.HitTest.HTTOPRIGHT;
			}
			else if (direction == eResizeDirection.Right)
			{
				hitTest = WinAPI.HitTest.HTRIGHT;
			}
			else if (direction == eResizeDirection.BottomRight)
			{
				hitTest = WinAPI.HitTest.HTBOTTOMRIGHT;
			}
			else if (direction == eResizeDirection.Bottom)
			{
				hitTest = WinAPI.HitTest.HTBOTTOM;
			}
			else if (direction == eResizeDirection.BottomLeft)
			{
				hitTest = WinAPI.HitTest.HTBOTTOMLEFT;
			}

			if (hitTest != -1)
			{
				WinAPI.ReleaseCapture();
				WinAPI.SendMessage(hWnd, WinAPI.WM_NCLBUTTONDOWN, hitTest, 0);
			}
		}

		/// <summary>Closes the form</summary>
		[ComVisible(true)]
		public virtual void Close()
		{
			base.Close();
		}

		/// <summary>Sets the client location of the form to the center of the screen.</summary>
		[ComVisible(true)]
		public void CenterToScreen()
		{
			base.CenterToScreen();
		}




		/// <summary>
		/// The rectangle of the top part of the form where the form is dragged to move it.
		/// </summary>
		/// <returns>Rectangle</returns>
		private Rectangle GetFormMoveRectangle()
		{
			Rectangle r = GetOuterRectangle();
			return new Rectangle(ResizeCornerDiameter + r.Left, TopResizeHeight + r.Top, r.Width - ResizeCornerDiameter * 2, Padding.Top - TopResizeHeight);
		}

		/// <summary>
		/// The rectangle of the top part of the form where the form is dragged to resize it.
		/// </summary>
		/// <returns>Rectangle</returns>
		private Rectangle GetTopResizeRectangle()
		{
			Rectangle r = GetOuterRectangle();
			return new Rectangle(ResizeCornerDiameter + r.Left, r.Top, r.Width - ResizeCornerDiameter * 2, TopResizeHeight);
		}

		/// <summary>
		/// The rectangle of the bottom part of the form which is dragged to resize it.
		/// </summary>
		/// <returns>Rectangle</returns>
		private Rectangle GetBottomResizeRectangle()
		{
			Rectangle r = GetOuterRectangle();
			return new Rectangle(ResizeCornerDiameter + r.Left, r.Top + r.Height - Padding.Bottom, r.Width - ResizeCornerDiameter * 2, Padding.Bottom);
		}

		/// <summary>
		/// The rectangle of the left part of the form which is dragged to resize it.
		/// </summary>
		/// <returns>Rectangle</returns>
		private Rectangle GetLeftResizeRectangle()
		{
			Rectangle r = GetOuterRectangle();
			return new Rectangle(r.Left, ResizeCornerDiameter + r.Top, Padding.Left, r.Height - ResizeCornerDiameter * 2);
		}

		/// <summary>
		/// The rectangle of the right part of the form which is dragged to resize it.
		/// </summary>
		/// <returns>Rectangle</returns>
		private Rectangle GetRightResizeRectangle()
		{
			Rectangle r = GetOuterRectangle();
			return new Rectangle(r.Left + r.Width - Padding.Right, ResizeCornerDiameter + r.Top, Padding.Right, r.Height - ResizeCornerDiameter * 2);
		}

		/// <summary>
		/// The rectangle of the top left part of the form which is dragged to resize it.
		/// </summary>
		/// <returns>Rectangle</returns>
		private Rectangle GetTopLeftResizeRectangle()
		{
			Rectangle r = GetOuterRectangle();
			return new Rectangle(r.Left, r.Top, ResizeCornerDiameter, ResizeCornerDiameter);
		}

		/// <summary>
		/// The rectangle of the top right part of the form which is dragged to resize it.
		/// </summary>
		/// <returns>Rectangle</returns>
		private Rectangle GetTopRightResizeRectangle()
		{
			Rectangle r = GetOuterRectangle();
			return new Rectangle(r.Left + r.Width - ResizeCornerDiameter, r.Top, ResizeCornerDiameter, ResizeCornerDiameter);
		}

		/// <summary>
		/// The rectangle of the bottom left part of the form which is dragged to resize it.
		/// </summary>
		/// <returns>Rectangle</returns>
		private Rectangle GetBottomLeftResizeRectangle()
		{
			Rectangle r = GetOuterRectangle();
			return new Rectangle(r.Left, r.Top + r.Height - ResizeCornerDiameter, ResizeCornerDiameter, ResizeCornerDiameter);
		}

		/// <summary>
		/// The rectangle of the bottom right part of the form which is dragged to resize it.
		/// </summary>
		/// <returns>Rectangle</returns>
		private Rectangle GetBottomRightResizeRectangle()
		{
			Rectangle r = GetOuterRectangle();
			return new Rectangle(r.Left + r.Width - ResizeCornerDiameter, r.Top + r.Height - ResizeCornerDiameter, ResizeCornerDiameter, ResizeCornerDiameter);
		}


		[ComVisible(true)]
		public eFormControlBoxButtons FormControlBoxButtons
		{
			[ComVisible(true)]
			get { return formcontrolBoxButtons; }
			[ComVisible(true)]
			set
			{
				formcontrolBoxButtons = value;
				Invalidate();
			}
		}

		// the set methods IF == IN NEW VALUE they do NOT update the DISPLAY
		// meaning NO Invalidates are called unless the value changes = set method
		private bool HoverClose
		{
			get { return hoverClose; }
			set
			{
				if (value != hoverClose)
				{
					hoverClose = value;
					Invalidate(GetCloseRectangle());
				}
			}
		}

		private bool HoverMin
		{
			get { return hoverMin; }
			set
			{
				if (hoverMin != value)
				{
					hoverMin = value;
					Invalidate(GetMinimizeRectangle());
				}
			}
		}

		private bool HoverMaxRestore
		{
			get { return hoverMaxRestore; }
			set
			{
				if (hoverMaxRestore != value)
				{
					hoverMaxRestore = value;
					Invalidate(GetMaximizeRectangle());
				}
			}
		}

		private bool PressClose
		{
			get { return pressClose; }
			set
			{
				if (value != pressClose)
				{
					pressClose = value;
					if (value)
					{
						hoverClose = false;
					}

					Invalidate(GetCloseRectangle());
				}
			}
		}

		private bool PressMin
		{
			get { return pressMin; }
			set
			{
				if (pressMin != value)
				{
					pressMin = value;
					if (value)
					{
						hoverMin = false;
					}

					Invalidate(GetMinimizeRectangle());
				}
			}
		}

		private bool PressMaxRestore
		{
			get { return pressMaxRestore; }
			set
			{
				if (pressMaxRestore != value)
				{
					pressMaxRestore = value;
					if (value)
						hoverMaxRestore = false;

					Invalidate(GetMaximizeRectangle());
				}
			}
		}

		protected Image GetControlBoxImage()
		{
			switch (FormControlBoxButtons)
			{
				case eFormControlBoxButtons.MinClose:
					{
						if (HoverClose)
							return global::DraroTro.Library.Properties.Resources.MinClose_CloseOn;
						else if (PressClose)
							return global::DraroTro.Library.Properties.Resources.MinClose_ClosePress;
						else if (hoverMin)
							return global::DraroTro.Library.Properties.Resources.MinClose_MinOn;
						else if (PressMin)
							return global::DraroTro.Library.Properties.Resources.MinClose_MinPress;
						else
							return global::DraroTro.Library.Properties.Resources.MinClose;
					}
				case eFormControlBoxButtons.Close:
					{
						if (HoverClose)
							return global::DraroTro.Library.Properties.Resources.Close_On_Wide;
						else if (PressClose)
							return global::DraroTro.Library.Properties.Resources.Close_Press_Wide;
						else
							return global::DraroTro.Library.Properties.Resources.Close_Wide;
					}
				default: // eFormControlBoxButtons.MinMaxClose:
					{
						if (WindowState == FormWindowState.Maximized)
						{
							if (HoverMin)
								return global::DraroTro.Library.Properties.Resources.MinResClose_MinOn;
							else if (PressMin)
								return global::DraroTro.Library.Properties.Resources.MinResClose_MinPress;
							else if (HoverMaxRestore)
								return global::DraroTro.Library.Properties.Resources.MinResClose_ResOn;
							else if (PressMaxRestore)
								return global::DraroTro.Library.Properties.Resources.MinResClose_ResPress;
							else if (HoverClose)
								return global::DraroTro.Library.Properties.Resources.MinResClose_CloseOn;
							else if (PressClose)
								return global::DraroTro.Library.Properties.Resources.MinResClose_ClosePress;
							else
								return global::DraroTro.Library.Properties.Resources.MinResClose;
						}
						else
						{
							if (HoverMin)
								return global::DraroTro.Library.Properties.Resources.MinMaxClose_MinOn;
							else if (PressMin)
								return global::DraroTro.Library.Properties.Resources.MinMaxClose_MinPress;
							else if (HoverMaxRestore)
								return global::DraroTro.Library.Properties.Resources.MinMaxClose_MaxOn;
							else if (PressMaxRestore)
								return global::DraroTro.Library.Properties.Resources.MinMaxClose_MaxPress;
							else if (HoverClose)
								return global::DraroTro.Library.Properties.Resources.MinMaxClose_CloseOn;
							else if (PressClose)
								return global::DraroTro.Library.Properties.Resources.MinMaxClose_ClosePress;
							else
								return global::DraroTro.Library.Properties.Resources.MinMaxClose;
						}
					}
			}
		}

		private int GetControlBoxButtonCount()
		{
			if (FormControlBoxButtons == eFormControlBoxButtons.MinMaxClose)
				return 3;
			else if (FormControlBoxButtons == eFormControlBoxButtons.MinClose)
				return 2;
			return 1;
		}

		private int GetControlBoxButtonWidth()
		{
			using (Image img = GetControlBoxImage())
			{
				return img.Width / GetControlBoxButtonCount();
			}
		}

		/// <summary>
		/// The rectangle of the control box in the form
		/// </summary>
		/// <returns>Rectangle</returns>
		protected Rectangle GetFormControlBoxRectangle()
		{
			if (FormControlBoxButtons == eFormControlBoxButtons.None)
				return new Rectangle(0, 0, 0, 0);

			using (Image img = GetControlBoxImage())
			{
				Rectangle rect = new Rectangle();
				rect.X = Width - CornerRadius - ShadowSize - img.Width;
				rect.Y = ShadowSize;
				rect.Width = img.Width;
				rect.Height = img.Height;

				return rect;
			}
		}

		private Rectangle GetCloseRectangle()
		{
			Rectangle rect = GetFormControlBoxRectangle();

			int buttonWidth = GetControlBoxButtonWidth();

			int x = 0;
			switch (FormControlBoxButtons)
			{
				case eFormControlBoxButtons.MinMaxClose:
					x = buttonWidth + buttonWidth;
					break;
				case eFormControlBoxButtons.MinClose:
					x = buttonWidth;
					break;
			}

			return new Rectangle(rect.Left + x, rect.Top, buttonWidth, rect.Height);
		}

		private Rectangle GetMinimizeRectangle()
		{
			Rectangle rect = GetFormControlBoxRectangle();
			int buttonWidth = GetControlBoxButtonWidth();
			return new Rectangle(rect.Left, rect.Top, buttonWidth, rect.Height);
		}


		private Rectangle GetMaximizeRectangle()
		{
			Rectangle rect = GetFormControlBoxRectangle();
			int buttonWidth = GetControlBoxButtonWidth();
			return new Rectangle(rect.Left + buttonWidth, rect.Top, buttonWidth, rect.Height);
		}

		/// <summary>
		/// The rectangle of the form's window not including the dropshadow area
		/// </summary>
		/// <returns>Rectangle</returns>
		protected Rectangle GetOuterRectangle()
		{
			if (EnableDropShadow)
			{
				return new Rectangle(ShadowSize, ShadowSize, Width - ShadowSize * 2, Height - ShadowSize * 2);
			}
			return new Rectangle(0, 0, Width, Height);
		}

		/// <summary>
		/// The path of the form's window not including the dropshadow area
		/// </summary>
		/// <returns>GraphicsPath</returns>
		protected GraphicsPath GetOuterPath()
		{
			return MyGraphics.GetRoundedRectangle(GetOuterRectangle(), CornerRadius);
		}

		/// <summary>
		/// The rectangle of the form's client area not including the dropshadow area
		/// </summary>
		/// <returns></returns>
		protected Rectangle GetClientRectangle()
		{
			if (EnableDropShadow)
			{
				return new Rectangle(Padding.Left + ShadowSize, Padding.Top + ShadowSize, Width - Padding.Size.Width - ShadowSize * 2, Height - Padding.Size.Height - ShadowSize * 2);
			}
			return new Rectangle(Padding.Left, Padding.Top, Width - Padding.Size.Width, Height - Padding.Size.Height);
		}

		/// <summary>
		/// Get than rectangle of the client border
		/// </summary>
		/// <returns>Rectangle</returns>
		protected Rectangle GetClientBorderRectangle()
		{
			if (EnableDropShadow)
			{
				return new Rectangle(Padding.Left + ShadowSize - 1, Padding.Top + ShadowSize - 1, Width - Padding.Size.Width - ShadowSize * 2 + 1, Height - Padding.Size.Height - ShadowSize * 2 + 1);
			}
			return new Rectangle(Padding.Left - 1, Padding.Top - 1, Width - Padding.Size.Width + 1, Height - Padding.Size.Height + 1);
		}

		/// <summary>
		/// The path of the form's client area not including the dropshadow area
		/// </summary>
		/// <returns>GraphicsPath</returns>
		protected GraphicsPath GetClientPath()
		{
			return MyGraphics.GetRoundedRectangle(GetClientRectangle(), CornerRadius);
		}



		protected Rectangle GetTopRectangle()
		{
			if (EnableDropShadow)
			{
				return new Rectangle(ShadowSize, ShadowSize, Width - ShadowSize * 2, Padding.Top);
			}

			return new Rectangle(0, 0, Width, Padding.Top);
		}

		/// <summary>
		///     <para> Set the Client Size of the form </para>
		/// </summary>
		/// <param name="clientSize">The desired client size of the form.</param>
		[ComVisible(true)]
		public void SetClientSize(Size clientSize)
		{
			int w = ShadowSize;

			if (EnableDropShadow)
			{
				w = ShadowSize * 2;
			}

			Size = new System.Drawing.Size(clientSize.Width + Padding.Size.Width + w, clientSize.Height + Padding.Size.Height + w);
			UpdateClientArea();
			Invalidate();
		}

		/// <summary>
		/// Update the Client Area
		/// </summary>
		private void UpdateClientArea()
		{
			clientRectangle = GetClientRectangle();
			outerRectangle = GetOuterRectangle();
			outerPath = GetOuterPath();
		}

	}
}
