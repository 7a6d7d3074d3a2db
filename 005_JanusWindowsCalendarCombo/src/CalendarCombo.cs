/*
 * Implements a date entry control that shows its value either as separately editable date parts
 * painted by the control (masked style) or inside an inner TextBox (free style), with optional
 * up-down spin buttons, a check box and a button that opens a popup Calendar. CreatePortions
 * splits the current format string into DateProtion parts. Keyboard, mouse wheel, spin buttons and
 * the closing calendar mostly end up in the Value setter, which clamps to MinDate/MaxDate and
 * hands over to SetValue to raise ValueChanged and BindableValueChanged. The null state lives in
 * isNullDate beside the last real date, and BindableValue maps it to NullValue for data binding.
 * Layout is lazy: UpdateControl marks it dirty and the next OnPaint runs Draw before painting with
 * the renderer that VisualStyle, the color scheme and ThemedAreas select.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Security.Permissions;
using System.Windows.Forms;

namespace Janus.Windows.CalendarCombo
{
	/// <summary>
	/// A drop-down calendar control that allows users to enter or select a date.
	/// </summary>
	[DefaultBindingProperty("BindableValue")]
	[LicenseProvider(typeof(CalendarLicenseProvider))]
	[DefaultEvent("ValueChanged")]
	[Designer("Janus.Windows.CalendarCombo.Design.CalendarComboDesigner, Janus.Windows.CalendarCombo.Design, Version=4.0.51.0, Culture=neutral, PublicKeyToken=21d5517571b185bf")]
	public class CalendarCombo : ContainerControl, IControlStyleOwner, IDropDownOwner, Janus.Windows.Common.IVisualStyleManagerListener, Janus.Windows.Common.ISupportVisualStyles, Janus.Windows.Common.ITextBoxOwner, Janus.Windows.Common.IRibbonEditControl
	{
		#region Members

		/// <summary>
		/// The popup calendar owned by this control. MinDate, MaxDate, the Today and Null button
		/// texts and their visibility are stored in it, so those properties read and write straight
		/// through it.
		/// </summary>
		private Calendar m_DropDownCalendar;
		/// <summary>
		/// Hit-test and paint state for the four clickable areas. Draw recomputes their rectangles
		/// on every layout pass, and an area that is hidden gets a zero-width rectangle.
		/// </summary>
		private NonClientButton dropDownButton;
		private NonClientButton upButton;
		private NonClientButton downButton;
		private NonClientButton checkBoxButton;
		private ControlStyle buttonsStyle;
		/// <summary>
		/// Auto-repeat for a held spin button. SpinButton starts it with a 300 ms first delay, each
		/// tick in OnPressingScrollButton steps again and drops the interval to 150 ms, and
		/// HandlePressedButton turns it off when PressedButton becomes null.
		/// </summary>
		private Timer timerClickOnScrollBar;
		/// <summary>
		/// Written only by Draw in design mode: the y offset of the bottom of the text when it is
		/// centred vertically in DisplayRectangle.
		/// </summary>
		internal int roundHeight;
		private OfficeColorScheme officeColorScheme;
		private CalendarLicenseProvider.CalendarLicense license;
		private bool useWindows7Renderer;
		private bool actAsRibbonEditControl;
		private ContextMenu defaultContextMenu;
		private ContextMenuStrip contextMenuStrip;
		/// <summary>
		/// Shared by all instances: once one instance validates at run time, ValidateLicense
		/// returns at once for every later instance, whose license field then stays null.
		/// </summary>
		private static bool licenseValidated;
		private object bindValue;
		/// <summary>
		/// True while the control shows no date. The value field keeps the last real date
		/// meanwhile, so it can be restored or used as the starting point for editing.
		/// </summary>
		private bool isNullDate;
		/// <summary>
		/// Lets the Value setter run SetValue for an unchanged date while the text box holds text.
		/// This class only ever sets it to false.
		/// </summary>
		private bool lastEditStyle;
		private DateTime value;
		/// <summary>
		/// Null means the global default from the visual style manager applies. A non-null value is
		/// an explicit per-control choice that ShouldSerializeUseCompatibleTextRendering reports.
		/// </summary>
		private bool? useCompatibleTextRendering;
		/// <summary>
		/// The current format split into editable parts and literal text, in display order. It is
		/// rebuilt by CreatePortions whenever the format, the text rendering mode or the masked
		/// validation mode changes.
		/// </summary>
		private DateProtion[] portions;
		private bool useThemes;
		private VisualStyleManagerRenderer styleRenderer;
		/// <summary>
		/// True while the mouse is over the control, as set by OnMouseEnter and OnMouseLeave.
		/// </summary>
		private bool isActivated;
		/// <summary>
		/// The date part selected for editing, or null. It always points into the portions array
		/// and is changed through the ActualPortion property so that edits are committed.
		/// </summary>
		private DateProtion actualPortion;
		/// <summary>
		/// The area currently held down with the mouse. It is changed through PressedButton, which
		/// also triggers the button's action.
		/// </summary>
		private NonClientButton pressedButton;
		private NonClientButton hotButton;
		/// <summary>
		/// Border thickness used for layout: 0 with no border, 1 under the Windows 7 border theme,
		/// 2 otherwise, as set by SetBorderPaintedWidth.
		/// </summary>
		internal int borderPaintedWidth;
		private bool showUpDown;
		private Pen flatBorderPen;
		private bool showCheckBox;
		private bool isNullable;
		private bool droppedDown;
		private ThemeRenderer themeRenderer;
		private Color officeCustomColor;
		private Janus.Windows.Common.Office2007ControlRenderer office2007ControlRenderer;
		private Janus.Windows.Common.VisualStyleManager visualStyleManager;
		private string colorScheme;
		private Janus.Windows.Common.JanusColorScheme themedComboColors;
		private EditStyle editStyle;
		private MaskedValidation maskedValidation;
		private TextBox edit;
		private bool readOnly;
		/// <summary>
		/// True while a handler forwards an event from the inner text box. OnKeyDown, OnKeyPress
		/// and the mouse overrides then raise only the public events and skip their masked-mode
		/// handling.
		/// </summary>
		private bool isEditing;
		/// <summary>
		/// Set by OnGotFocus while it moves focus into the text box, so editGotFocus does not call
		/// OnGotFocus a second time.
		/// </summary>
		private bool gotFocus;
		private bool useDefaultMenu = true;
		private Color disabledBackColor = Color.Empty;
		private Color disabledForeColor = Color.Empty;
		/// <summary>
		/// The object that BindableValue returns while the control is null. DBNull.Value by
		/// default, which suits data binding.
		/// </summary>
		private object nullValue = DBNull.Value;
		/// <summary>
		/// Must be true for EndEdit to commit the selected portion in OnChange mode.
		/// </summary>
		private bool edited = true;
		private string customFormat = "";
		private DateFormat dateFormat = DateFormat.Short;
		private bool draws = true;
		/// <summary>
		/// Layout dirty flag. UpdateControl sets it, and the next OnPaint runs Draw once and clears
		/// it.
		/// </summary>
		private bool initialized = true;
		private HoverMode hoverMode = HoverMode.None;
		private BorderStyle borderStyle = BorderStyle.SunkenLight3D;
		private bool autoHeight = true;
		private bool showDropDown = true;
		private Color flatBorderColor = Color.Empty;
		private ThemedArea themedAreas = ThemedArea.All;
		private bool isChecked = true;
		/// <summary>
		/// Cleared by the Checked setter while it changes the selection, so that a Value assignment
		/// caused by that change does not set isChecked back to true.
		/// </summary>
		private bool isChecking = true;
		private int dropDownColumns = 1;
		private int dropDownRows = 1;
		private VisualStyle visualStyle = VisualStyle.Standard;
		/// <summary>
		/// Step sizes for each date part, passed to DateProtion.Increment and Decrement by the spin
		/// buttons, arrow keys and mouse wheel.
		/// </summary>
		private DateIncrements increments = new DateIncrements();

		/// <summary>
		/// Key passed to LicenseManager.LockContext and UnlockContext so that only ValidateLicense
		/// can change the license context while it holds the lock.
		/// </summary>
		private static readonly object licenseLock = new object();
		/// <summary>
		/// Keys into the Events handler list for the Parse, DroppingDown and CloseUp events.
		/// </summary>
		private static readonly object EventParse = new object();
		private static readonly object EventDroppingDown = new object();
		private static readonly object EventCloseUp = new object();

		#endregion

		#region Constructor

		/// <summary>
		/// Creates a new instance of the class <see cref="CalendarCombo"/>.
		/// </summary>
		public CalendarCombo()
		{
			// Initialize members
			this.Initialize();
			// Runs after Initialize, so the calendar, the buttons and the portions already exist
			// when the license provider receives this instance.
			this.ValidateLicense();
			// Read once per instance. Windows7RendererEnabled additionally requires the global
			// switch of the visual style manager.
			this.useWindows7Renderer = CalendarHelper.IsWindows7RendererEnabled();

			// Set control styles
			this.SetStyle(ControlStyles.UserPaint, true);
			// The control paints itself with double buffering. ResizeRedraw repaints on every size
			// change, while OnResize also marks the layout dirty.
			this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
			this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			this.SetStyle(ControlStyles.ResizeRedraw, true);
			this.SetStyle(ControlStyles.Selectable, true);
			this.SetStyle(ControlStyles.UserMouse, true);
		}

		#endregion

		#region ISupportVisualStyles

		string Janus.Windows.Common.ISupportVisualStyles.ColorScheme
		{
			// Forwards to the public ColorScheme property so that the interface path goes through
			// the same ThemeColorsChanged refresh.
			get
			{
				return this.ColorScheme;
			}
			set
			{
				this.ColorScheme = value;
			}
		}

		Janus.Windows.Common.VisualStyleManager Janus.Windows.Common.ISupportVisualStyles.VisualStyleManager
		{
			// Forwards to the public VisualStyleManager property, which also moves the
			// ColorSchemeChanged subscription to the new manager.
			get
			{
				return this.VisualStyleManager;
			}
			set
			{
				this.VisualStyleManager = value;
			}
		}

		#endregion

		#region ITextBoxOwner

		TextBox Janus.Windows.Common.ITextBoxOwner.TextBoxControl
		{
			// Null in masked style, because the text box exists only while EditStyle is Free.
			get { return edit; }
		}

		bool Janus.Windows.Common.ITextBoxOwner.UseDefaultMenu
		{
			get
			{
				return useDefaultMenu;
			}
			set
			{
				// Turning the default menu off removes it only if the text box still uses it, so a
				// menu assigned by the user is kept. Turning it on replaces whatever menu the box
				// has.
				if (value != useDefaultMenu)
				{
					useDefaultMenu = value;
					if (edit != null)
					{
						if (!useDefaultMenu && edit.ContextMenu == DefaultContextMenu)
						{
							edit.ContextMenu = null;
						}
						else if (useDefaultMenu)
						{
							edit.ContextMenu = DefaultContextMenu;
						}
					}
				}
			}
		}

		#endregion

		#region IRibbonEditControl

		bool Janus.Windows.Common.IRibbonEditControl.ActAsRibbonEditControl
		{
			get
			{
				return this.actAsRibbonEditControl;
			}
			set
			{
				if (this.actAsRibbonEditControl != value)
				{
					// BoxBackColor depends on this flag, so the text box colour is refreshed right
					// away.
					this.actAsRibbonEditControl = value;

					if (edit != null)
					{
						edit.BackColor = this.BoxBackColor;
					}
				}
			}
		}

		#endregion

		#region IControlStyleOwner

		Pen IControlStyleOwner.FlatBorderPen
		{
			get { return this.FlatBorderPen; }
		}

		CalendarCombo IControlStyleOwner.CalendarCombo
		{
			get { return this; }
		}

		/// <summary>
		/// Called when the shared button style changes; it relayouts and repaints.
		/// </summary>
		void IControlStyleOwner.OnControlStyleChanged()
		{
			this.UpdateControl();
		}

		void Janus.Windows.Common.IVisualStyleManagerListener.OnDefaultSettingsChanged()
		{
			// Drops the cached renderer so that the next Office2007ControlRenderer access builds
			// one from the new default settings.
			this.office2007ControlRenderer = null;
			this.Invalidate();
		}

		#endregion

		#region Menu

		/// <summary>
		/// The context menu assigned to the inner text box by default.
		/// </summary>
		internal ContextMenu DefaultContextMenu
		{
			get
			{
				// Created lazily on first use and then reused, so the reference comparisons in
				// UseDefaultMenu and CreateTextBox can recognise it.
				if (defaultContextMenu == null)
				{
					defaultContextMenu = new ContextMenu();
				}
				return defaultContextMenu;
			}
		}

		#endregion

		#region Initialize

		private void Initialize()
		{
			// Initialize the inner calendar control
			this.m_DropDownCalendar = new Calendar(this);
			// The calendar's Enabled state switches drawing through SetDraws, which CanDraw then
			// reports for the drop-down button.
			this.m_DropDownCalendar.EnabledChanged += new EventHandler(m_DropDownCalendar_EnabledChanged);

			this.timerClickOnScrollBar = new Timer();
			this.timerClickOnScrollBar.Enabled = false;
			// 150 ms is the repeat rate; SpinButton raises the interval to 300 ms for the first
			// delay.
			this.timerClickOnScrollBar.Interval = 150;
			this.timerClickOnScrollBar.Tick += new EventHandler(this.OnPressingScrollButton);

			this.downButton = new NonClientButton(this, 1);
			this.upButton = new NonClientButton(this, -1);
			this.checkBoxButton = new NonClientButton(this, 0);
			this.dropDownButton = new NonClientButton(this, 1);

			// A new control shows today's date, and ResetValue and ShouldSerializeValue use the
			// same default.
			this.value = DateTime.Today;
			// Must be set before CreatePortions, because each DateProtion is built with the
			// validation mode.
			this.maskedValidation = MaskedValidation.OnChange;

			this.CreatePortions();

			// One ControlStyle is shared by the combo buttons and the popup calendar, so a change
			// to ButtonsStyle affects both.
			this.buttonsStyle = new ControlStyle(this);
			this.m_DropDownCalendar.Style = this.buttonsStyle;

			this.BackColor = SystemColors.Window;
			// Initial size. With AutoSize on, UpdateRectAndHeight later replaces the height with
			// one derived from the font.
			this.Size = new Size(200, 20);

			this.officeColorScheme = OfficeColorScheme.Default;
			// Registers for OnDefaultSettingsChanged. Dispose removes the registration again.
			Janus.Windows.Common.VisualStyleManager.AddListener(this);
		}

		#endregion

		#region LicenseInformation

		internal CalendarLicenseProvider.LicenseInfo GetLicense()
		{
			// Throws if license is null, which it is for every instance created after the first
			// successful run-time validation.
			return this.license.GetInfo();
		}

		/// <summary>
		/// Returns the version of the UI Calendar Combo control 
		/// </summary>
		public static string GetCalendarComboVersion()
		{
			// The assembly's escaped code base URI is turned into a local file path, whose file
			// version resource supplies the returned string.
			string myPath = new Uri(typeof(CalendarCombo).Assembly.EscapedCodeBase).LocalPath;
			System.Diagnostics.FileVersionInfo info = System.Diagnostics.FileVersionInfo.GetVersionInfo(myPath);
			return info.FileVersion;
		}

		/// <summary>
		/// Validates the license of the control once per process at run time.
		/// </summary>
		private void ValidateLicense()
		{
			// Run-time validation happens at most once per process. Design-time validation below
			// runs for every instance.
			if (licenseValidated)
				return;

			if (LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Runtime)
			{
				// The global LicenseManager context is swapped, so the swap is serialised with a
				// lock on the LicenseManager type.
				lock (typeof(LicenseManager))
				{
					LicenseContext savedContext = LicenseManager.CurrentContext;
					try
					{
						// Validation runs under CalendarLicenseContext, and the context is locked
						// with licenseLock until the finally block restores the previous context.
						LicenseManager.CurrentContext = new CalendarLicenseContext();
						LicenseManager.LockContext(licenseLock);
						this.license = LicenseManager.Validate(typeof(CalendarCombo), this) as CalendarLicenseProvider.CalendarLicense;
						// Only a non-null license marks the process as validated, so a failed
						// attempt is retried by the next instance.
						if (this.license != null)
							licenseValidated = true;
					}
					finally
					{
						LicenseManager.UnlockContext(licenseLock);
						LicenseManager.CurrentContext = savedContext;
					}
				}
			}
			else
			{
				// At design time Validate runs under the designer's context, and its result is
				// cast directly, so a license of another type throws here.
				this.license = (CalendarLicenseProvider.CalendarLicense)LicenseManager.Validate(typeof(CalendarCombo), this);
			}
		}

		#endregion

		#region Object Overrides

		// Hide the AutoScroll Property
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public override bool AutoScroll
		{
			get
			{
				return base.AutoScroll;
			}
			// Assignments are ignored, so AutoScroll always reports what the base class holds.
			set
			{
			}
		}

		// Hide the BackgroundImageLayout Property
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public override ImageLayout BackgroundImageLayout
		{
			get
			{
				return base.BackgroundImageLayout;
			}
			// Assignments are ignored, so the base layout is never changed through this property.
			set
			{
			}
		}

		// Hide the AutoScrollMinSize Property
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public new Size AutoScrollMinSize
		{
			get
			{
				return base.AutoScrollMinSize;
			}
			set
			{
			}
		}

		// Hide the AutoScrollMargin Property
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public new Size AutoScrollMargin
		{
			get
			{
				return base.AutoScrollMargin;
			}
			set
			{
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public new Padding Padding
		{
			get
			{
				return base.Padding;
			}
			// Hidden from the designer, but the setter still passes through to the base class.
			set
			{
				base.Padding = value;
			}
		}

		#region BackColor

		/// <summary>
		/// Gets or sets the background color of the control.
		/// </summary>
		public new Color BackColor
		{
			get
			{
				return base.BackColor;
			}
			set
			{
				base.BackColor = value;
			}
		}

		/// <summary>
		/// Hide the BackColor Property
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public new bool ShouldSerializeBackColor()
		{
			// SystemColors.Window is the default set in Initialize, so only other colours are
			// serialized. BoxBackColor also uses this test to tell when BackColor is still the
			// default.
			return !BackColor.Equals(SystemColors.Window);
		}

		/// <summary>
		/// Hide the BackColor Property
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public new void ResetBackColor()
		{
			BackColor = SystemColors.Window;
		}

		/// <summary>
		/// The background color actually used to paint the box.
		/// </summary>
		private Color BoxBackColor
		{
			get
			{
				// An explicit BackColor always wins. Theme colours replace only the default Window
				// colour.
				Color c = this.BackColor;
				if (!ShouldSerializeBackColor())
				{
					// A ribbon edit control in an Office style takes the ribbon edit background
					// only while idle, meaning not hovered, not dropped down and not focused;
					// while active it keeps the plain Window colour.
					if (this.actAsRibbonEditControl && this.Themed)
					{
						if (!this.IsActivated && !this.DroppedDown && !this.ContainsFocus)
							c = ((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).BackgroundRibbonEditColor;
					}
					else if (this.ThemedComboColors != null)
						c = ThemedComboColors.WindowColor;
				}
				return c;
			}
		}

		/// <summary>
		/// The foreground color actually used to paint the box.
		/// </summary>
		internal Color BoxForeColor
		{
			get
			{
				// The scheme's text colour replaces ForeColor only when ForeColor equals
				// SystemColors.WindowText and a colour scheme is attached.
				if (this.ForeColor == SystemColors.WindowText && this.ThemedComboColors != null)
					return this.ThemedComboColors.WindowTextColor;
				else
					return base.ForeColor;
			}
		}

		#endregion

		#region ContextMenu

		/// <summary>
		/// Gets or sets the context menu strip of the control.
		/// </summary>
		public override ContextMenuStrip ContextMenuStrip
		{
			get { return contextMenuStrip; }
			set
			{
				// With a text box present, the strip goes to the box and the changed event is
				// raised by hand, because the base property stays null. RemoveTextBox later hands
				// the stored strip back to the base control.
				if (contextMenuStrip != value)
				{
					contextMenuStrip = value;
					if (this.TextBox != null)
					{
						this.TextBox.ContextMenuStrip = value;
						this.OnContextMenuStripChanged(EventArgs.Empty);
					}
					else
					{
						base.ContextMenuStrip = value;
					}
				}
			}
		}

		#region DisabledBackColor

		/// <summary>
		/// Gets or sets the <see cref="Color"/> of the control's background when it is listed as disabled. By default it returns
		/// <see cref="Color"/>.Control. This property does not affect Themed areas.
		/// </summary>
		[Category("Appearance")]
		[Description("Specifies the background of the control when it is disabled")]
		public Color DisabledBackColor
		{
			get
			{
				// An empty stored colour means automatic: Office renderer colour, then scheme
				// colour, then Window under the Windows 7 border theme, then SystemColors.Control.
				if (this.disabledBackColor.IsEmpty)
				{
					if (this.Themed)
						return ((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DisabledBackgroundColor;
					else if (this.ThemedComboColors != null)
						return this.ThemedComboColors.DisabledColor;
					else if (this.Windows7ThemePrevailsArea(ThemedArea.Border))
						return SystemColors.Window;
					else
						return SystemColors.Control;
				}

				return this.disabledBackColor;
			}
			set
			{
				if (this.disabledBackColor != value)
				{
					// The colour is visible only while the control is disabled, so an enabled
					// control is not repainted.
					this.disabledBackColor = value;
					if (!this.Enabled)
						this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Hide the DisabledBackColor Property
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeDisabledBackColor()
		{
			// Only an explicit colour is serialized, because the automatic one depends on style
			// and theme.
			return !this.disabledBackColor.IsEmpty;
		}

		/// <summary>
		/// Hide the DisabledBackColor Property
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetDisabledBackColor()
		{
			this.DisabledBackColor = Color.Empty;
		}

		#endregion

		#region DisabledForeColor

		/// <summary>
		/// Color used to draw the text in the control when it is disabled.
		/// </summary>
		[Category("Appearance")]
		[Description("Specifies the foreground of the control when it is disabled")]
		public Color DisabledForeColor
		{
			get
			{
				// An empty stored colour falls back to the Office renderer, the scheme's gray text
				// colour, or SystemColors.GrayText, in that order.
				if (this.disabledForeColor.IsEmpty)
				{
					if (this.Themed)
						return ((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DisabledForegroundColor;
					else if (this.ThemedComboColors != null)
						return this.ThemedComboColors.GrayTextColor;
					else
						return SystemColors.GrayText;
				}

				return this.disabledForeColor;
			}
			set
			{
				if (this.disabledForeColor != value)
				{
					this.disabledForeColor = value;
					if (!this.Enabled)
						this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Hide the DisabledForeColor Property
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeDisabledForeColor()
		{
			return !this.disabledForeColor.IsEmpty;
		}

		/// <summary>
		/// Hide the DisabledForeColor Property
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetDisabledForeColor()
		{
			this.DisabledForeColor = Color.Empty;
		}

		#endregion
		#endregion

		#region Dispose

		protected override void Dispose(bool disposing)
		{
			// Proactively free all heavy-weight resources.
			this.contextMenuStrip = null;

			if (this.visualStyleManager != null)
			{
				// Removes the handler added by the VisualStyleManager setter. Equal delegates on
				// the same method and target are removed.
				this.visualStyleManager.ColorSchemeChanged -= new Janus.Windows.Common.ColorSchemeChangedEventHandler(this_ColorSchemeChanged);
				this.visualStyleManager = null;
			}
			m_DropDownCalendar.EnabledChanged -= new EventHandler(m_DropDownCalendar_EnabledChanged);

			// Undoes the AddListener made in Initialize.
			Janus.Windows.Common.VisualStyleManager.RemoveListener(this);

			if (disposing)
			{
				// Dispose the license object
				if (this.license != null)
					this.license.Dispose();

				// Dispose the inner calendar control
				m_DropDownCalendar.Dispose();
			}

			// Dispose the inner timers
			this.DisposeTimers();

			base.Dispose(disposing);
		}

		private void DisposeTimers()
		{
			try
			{
				if (this.timerClickOnScrollBar != null)
				{
					// The field is cleared before the timer is stopped and disposed, so later code
					// sees no timer; any exception during the cleanup is swallowed.
					Timer cach = this.timerClickOnScrollBar;
					this.timerClickOnScrollBar = null;
					cach.Stop();
					if (cach != null)
					{
						cach.Tick -= new EventHandler(this.OnPressingScrollButton);
						if (cach != null)
						{
							cach.Dispose();
							cach = null;
						}
					}
				}
			}
			catch { }
		}

		#endregion

		#region Calendar Events

		private void m_DropDownCalendar_EnabledChanged(object sender, EventArgs e)
		{
			// While the calendar is disabled the combo stops drawing its drop-down button as
			// usable, and HandlePressedButton refuses to open it.
			this.SetDraws(m_DropDownCalendar.Enabled);
		}

		#endregion

		#region ClickOnRightBottomButton

		private void OnPressingScrollButton(object sender, EventArgs e)
		{
			// Steps only while the held button is still pressed. OnMouseMove releases the pressed
			// state when the cursor leaves the button, so repeats pause without stopping the
			// timer.
			if (this.pressedButton != null && this.pressedButton.IsPressed && this.actualPortion != null)
			{
				// Up steps toward MaxDate and down toward MinDate, through the Value setter so the
				// range and the events apply.
				if (this.pressedButton == this.upButton)
					this.Value = this.actualPortion.Increment(this.value, this.increments, this.MaxDate);
				else
					this.Value = this.actualPortion.Decrement(this.value, this.increments, this.MinDate);
				// After the first delay of 300 ms set by SpinButton, every later repeat comes 150
				// ms apart.
				this.timerClickOnScrollBar.Interval = 150;
			}
		}

		#endregion
		#endregion

		#region Null/Bindable Value

		/// <summary>
		/// Gets or sets the value that represents the Null value.
		/// </summary>
		/// <remarks>
		/// 	<para>If the <see cref="BindableValue"/> property
		/// 	equals the <see cref="NullValue"/> property, the control is set to null.</para>
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public object NullValue
		{
			get { return this.nullValue; }
			set
			{
				// A reference comparison on object, so assigning a different boxed DateTime with
				// the same date still counts as a change.
				if (this.nullValue != value)
				{
					this.nullValue = value;
					this.NullValueChanged();
				}
			}
		}

		private void NullValueChanged()
		{
			// Runs the BindableValue setter with the new NullValue only while the control is
			// already null.
			if (this.IsNullDate)
				this.BindableValue = this.nullValue;
		}

		/// <summary>
		/// Gets or sets the date-time value assigned to the control for binding proposes.
		/// </summary>
		[Browsable(false)]
		[Bindable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Description("Represents a date, or System.DBNull.Value, associated with the control.")]
		public object BindableValue
		{
			get
			{
				// While null, the NullValue object is returned instead of a date, so bound targets
				// receive DBNull by default.
				if (this.isNullDate)
					return this.nullValue;

				return this.Value;
			}
			set
			{
				this.bindValue = value;
				// Null, DBNull, or anything CalendarHelper.Compare reports equal to NullValue
				// makes the control null and ends here.
				if (value == null || value == DBNull.Value
					|| CalendarHelper.Compare(value, this.nullValue, null, Application.CurrentCulture) == 0)
				{
					this.IsNullDate = true;
					return;
				}

				if (value is DateTime)
				{
					// A DateTime skips the Value setter: it goes to SetValue directly, so it is
					// not clamped to MinDate or MaxDate and Checked is not changed. It runs only
					// for a new date or to leave the null state.
					if (((DateTime)value) != this.Value || this.IsNullDate)
					{
						this.isNullDate = false;
						this.SetValue((DateTime)value);
					}
				}
				else if (value is string)
				{
					try
					{
						// An empty string also means null. Other text is parsed with
						// DateTime.Parse and then goes through the Value setter.
						if (((string)value).Length == 0)
						{
							this.IsNullDate = true;
						}
						else
						{
							DateTime d = DateTime.Parse((string)value);
							this.Value = d;
						}
					}
					catch
					{
						// Any parse failure is reported as an ArgumentException without a message.
						throw new ArgumentException();
					}
				}
				else
				{
					try
					{
						// Any other object is converted with ToString and treated like a string,
						// so an object whose text is empty also sets the control to null.
						string t = value.ToString();
						if (t.Length == 0)
						{
							this.IsNullDate = true;
						}
						else
						{
							DateTime d = DateTime.Parse(t);
							this.Value = d;
						}
					}
					catch
					{
						throw new ArgumentException();
					}
				}
			}
		}

		/// <summary>
		/// Gets or sets whether the Value property is null.
		/// </summary>
		[DefaultValue(false)]
		[Description("Indicates whether the Value property is null.")]
		[Category("Behavior")]
		public bool IsNullDate
		{
			get { return this.isNullDate; }
			set
			{
				if (this.isNullDate != value)
				{
					this.isNullDate = value;
					// Clears or refills the text box first, so free style shows the new state
					// before the event handlers run.
					this.SetTextBoxValues();
					this.Invalidate();
					// edited is false while BindableValueChanged runs. A handler that reads Value
					// triggers EndEdit, and this stops EndEdit from committing and emptying the
					// selected portion's edit buffer in the middle of the change.
					this.edited = false;
					this.OnBindableValueChanged(EventArgs.Empty);
					this.edited = true;
					// In masked style the painted text changes with the null state, so TextChanged
					// is raised here as well.
					if (this.EditStyle == EditStyle.Masked)
						this.OnTextChanged(EventArgs.Empty);
				}
			}
		}

		#endregion

		#region SetTextBoxValues

		/// <summary>
		/// Sets values in the TextBox
		/// </summary>
		private void SetTextBoxValues()
		{
			// Only free style owns a text box. A null date shows an empty box, otherwise the date
			// is formatted with CurrentFormat and the application culture.
			if (this.editStyle == EditStyle.Free && edit != null && !edit.IsDisposed)
			{
				if (this.isNullDate)
				{
					edit.Text = "";
				}
				else
				{
					edit.Text = this.value.ToString(CurrentFormat, Application.CurrentCulture);
				}
			}
		}

		#endregion

		#region Value

		/// <summary>
		/// Commits the text being edited to the <see cref="Value"/> property.
		/// </summary>
		public void EndEdit()
		{
			// Masked OnChange commits only the selected part's pending keystrokes; masked OnLeave
			// reparses the text of all parts; free style parses the text box.
			if (this.editStyle == EditStyle.Masked)
			{
				if (this.MaskedValidation == MaskedValidation.OnChange)
				{
					if (this.edited && actualPortion != null)
					{
						// The selected part turns its edit buffer into a date built on value, and
						// the result goes through the Value setter with its clamping and events.
						this.Value = this.actualPortion.EndEdit(this.value);
						// The selection is cleared and set again around ResetEdit, so the part's
						// buffer reloads from the committed value. The check repeats because
						// handlers of the Value events may change edited or the selection.
						if (this.edited && actualPortion != null)
						{
							this.actualPortion.Selected = false;
							this.actualPortion.ResetEdit(this.value);
							this.actualPortion.Selected = true;
						}
					}
				}
				else
				{
					this.SetValueFromText();
				}
			}
			else
			{
				this.SetValueFromEditText();
			}
		}

		/// <summary>
		/// The date-time value assigned to the control.
		/// </summary>
		[Bindable(true)]
		[Description("The date-time value assigned to the control.")]
		[Category("Behavior")]
		public DateTime Value
		{
			get
			{
				// Reading Value commits pending input first, so a half-typed part is committed by
				// any read, including a read from an event handler.
				this.EndEdit();
				// While null, a DateTime NullValue is returned. With DBNull as NullValue, the last
				// real date is returned instead, so callers must check IsNullDate.
				if (this.IsNullDate && this.nullValue is DateTime)
					return (DateTime)this.nullValue;
				return this.value;
			}
			set
			{
				// Assigning a date equal to NullValue sets the null state. ValueChanged is raised
				// only when NullValue itself is a DateTime.
				if (CalendarHelper.Compare(value, this.nullValue, null, Application.CurrentCulture) == 0)
				{
					this.IsNullDate = true;
					if (this.nullValue is DateTime)
						this.OnValueChanged(EventArgs.Empty);
					return;
				}

				// Clamping example: with the default MinDate of 1 Feb 0001, assigning
				// DateTime.MinValue stores 1 Feb 0001.
				if (value < MinDate)
				{
					value = MinDate;
				}
				if (value > MaxDate)
				{
					value = MaxDate;
				}
				// SetValue runs for a new date, or for an equal date while lastEditStyle is set
				// and the text box holds text.
				if (this.value != value || this.lastEditStyle && edit != null && edit.Text != "")
				{
					// Assigning a date checks the check box again, unless the Checked setter is
					// the one causing this assignment; isChecking is false then.
					if (!this.Checked && !this.IsNullDate && this.isChecking)
					{
						this.isChecked = true;
					}
					if (this.isNullDate)
					{
						this.isNullDate = false;
					}
					this.lastEditStyle = false;
					// Leaving the null state happens before SetValue, so the refresh and the
					// events inside SetValue already see a non-null control.
					this.SetValue(value);
				}
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the text rendering should be compatible with previous
		/// releases of Windows Forms.
		/// </summary>
		[Description("Specifies whether the text rendering should be compatible with previous release of Windows Forms.")]
		public bool UseCompatibleTextRendering
		{
			get
			{
				if (this.useCompatibleTextRendering == null)
					return Janus.Windows.Common.VisualStyleManager.DefaultUseCompatibleTextRendering;
				return this.useCompatibleTextRendering.Value;
			}
			set
			{
				// Comparing bool? with bool lifts the comparison, so the first explicit assignment
				// always counts as a change even when it matches the default.
				if (this.useCompatibleTextRendering != value)
				{
					this.useCompatibleTextRendering = value;
					// The calendar rereads the setting, and the portions are rebuilt because each
					// one was created with the old rendering mode.
					if (this.m_DropDownCalendar != null)
						this.m_DropDownCalendar.UpdateUseCompatibleTextRendering();
					this.CreatePortions();
					this.UpdateControl();
				}
			}
		}

		/// <summary>
		/// Resets the <see cref="UseCompatibleTextRendering"/> property to its default value.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetUseCompatibleTextRendering()
		{
			if (this.useCompatibleTextRendering != null)
			{
				// Back to following the global default from the visual style manager, with the
				// same calendar update and portion rebuild as the setter.
				this.useCompatibleTextRendering = null;
				if (this.m_DropDownCalendar != null)
					this.m_DropDownCalendar.UpdateUseCompatibleTextRendering();
				this.CreatePortions();
				this.UpdateControl();
			}
		}

		/// <summary>
		/// Gets a value indicating whether the <see cref="UseCompatibleTextRendering"/> property
		/// should be serialized at design-time.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeUseCompatibleTextRendering()
		{
			return this.useCompatibleTextRendering != null;
		}

		/// <summary>
		/// Stores a new value and refreshes the control.
		/// </summary>
		private void SetValue(DateTime value)
		{
			// Stores the date without clamping or null handling. Callers such as the Value and
			// BindableValue setters have already done those.
			this.value = value;

			if (this.editStyle == EditStyle.Masked)
			{
				DateProtion old = this.actualPortion;
				// Clearing and restoring the selected part makes it reload its edit buffer from
				// the new value. In OnChange mode clearing also commits the part's buffer through
				// ActualPortion first.
				this.ActualPortion = null;
				this.ActualPortion = old;
				this.UpdateControl();
				// The text is painted by the control in masked style, so TextChanged is raised
				// here.
				this.OnTextChanged(EventArgs.Empty);
			}
			else
			{
				// Free style instead rewrites the text box, which raises the text box's own
				// TextChanged.
				this.SetTextBoxValues();
			}
			this.Invalidate();
			// ValueChanged is raised before BindableValueChanged, on every call, whether or not
			// the date moved.
			this.OnValueChanged(EventArgs.Empty);
			this.OnBindableValueChanged(EventArgs.Empty);
		}

		private void SetValueFromText()
		{
			string txt = "";
			int year;
			string yearText;
			int fourDigitYear;

			// Builds one string from the displayed text of every part, literals included, so it
			// can be parsed with the same format that displayed it.
			foreach (DateProtion p in this.portions)
			{
				if (p.Type == PortionType.Year)
				{
					year = 0;
					yearText = p.GetText(this.value, this.isNullDate);
					if (yearText.Length > 0)
					{
						// A two-digit year part that is not being edited is replaced by the full
						// year of value. Example: "yy" shows "24" for 2024, and txt receives
						// "2024".
						if (!p.HasFourDigits && !p.Selected && yearText.Length < 4)
							yearText = this.value.ToString("yyyy", Application.CurrentCulture);
						year = int.Parse(yearText);
					}
					else
					{
						// An empty year part contributes "0" and skips resetting its Changed flag.
						txt += year;
						continue;
					}
					yearText = p.GetText(this.value, this.isNullDate);
					try
					{
						// Typed short years are widened by the culture calendar's ToFourDigitYear.
						// If that or ToDateTime throws, the year is left out of txt.
						fourDigitYear = System.Globalization.CultureInfo.CurrentCulture.Calendar.ToFourDigitYear(year);
						year = System.Globalization.CultureInfo.CurrentCulture.Calendar.ToDateTime(fourDigitYear, 1, 1, 1, 1, 1, 0).Year;
						txt += year.ToString();
					}
					catch
					{
					}
				}
				else
				{
					txt += p.GetText(this.value, this.isNullDate);
				}
				// Each part is marked unchanged once its text has been collected.
				p.Changed = false;
			}

			DateTime newDateTime = this.value;
			bool invalidText = false;
			DateTime parsed;
			string format;
			int firstIndex;
			int lastIndex;
			string quoted;
			try
			{
				format = CurrentFormat;
				firstIndex = format.IndexOf("''");
				if (firstIndex >= 0)
				{
					lastIndex = format.LastIndexOf("''");
					quoted = format.Substring(firstIndex, lastIndex - firstIndex + 1);
					if (quoted.Length == 2)
						format = format.Replace("''", "¤¤¤¤");
				}
				// The exact format is tried first; TryParse with the current culture is the
				// fallback, and the text is then parsed again with the application culture's
				// format, which may still throw into the catch below.
				if (DateTime.TryParseExact(txt, format, Application.CurrentCulture.DateTimeFormat, System.Globalization.DateTimeStyles.None, out parsed))
					newDateTime = DateTime.ParseExact(txt, format, Application.CurrentCulture.DateTimeFormat);
				else if (DateTime.TryParse(txt, out newDateTime))
					newDateTime = DateTime.Parse(txt, Application.CurrentCulture.DateTimeFormat);
				else
					invalidText = true;
			}
			catch
			{
				invalidText = true;
			}

			if (invalidText)
			{
				// Unparseable text makes the control null only when Nullable is set; otherwise the
				// last date stays.
				if (!this.isNullDate && this.Nullable)
				{
					this.isNullDate = true;
					this.OnBindableValueChanged(EventArgs.Empty);
				}
			}
			else if (newDateTime != this.value)
			{
				// A new date goes through the Value setter for clamping and events; if the date is
				// unchanged, only leaving the null state is announced.
				this.Value = newDateTime;
				this.isNullDate = false;
			}
			else if (this.isNullDate)
			{
				this.isNullDate = false;
				this.OnBindableValueChanged(EventArgs.Empty);
			}
			this.Invalidate();
		}

		private void SetValueFromEditText()
		{
			bool isDateNullText = false;
			DateTime newDate = this.value;

			if (this.edit != null && !this.edit.IsDisposed && this.editStyle == EditStyle.Free)
			{
				// An empty box counts as a request for null, and so does text that neither the
				// exact format nor the culture's general parsing accepts.
				if (this.edit.Text == "")
				{
					isDateNullText = true;
				}
				else
				{
					try
					{
						try
						{
							DateTime newValue;
							// Exact parsing with CurrentFormat wins. Example: with
							// ShortDatePattern "dd/MM/yyyy", "05/03/2024" parses to 5 March 2024
							// before any looser parse is attempted.
							if (DateTime.TryParseExact(this.edit.Text, CurrentFormat, Application.CurrentCulture.DateTimeFormat, System.Globalization.DateTimeStyles.None, out newValue))
								newDate = DateTime.ParseExact(this.edit.Text, CurrentFormat, Application.CurrentCulture.DateTimeFormat);
							else if (DateTime.TryParse(this.edit.Text, Application.CurrentCulture.DateTimeFormat, System.Globalization.DateTimeStyles.None, out newValue))
								newDate = DateTime.Parse(this.edit.Text, Application.CurrentCulture.DateTimeFormat);
							else
							{
								isDateNullText = true;
								this.lastEditStyle = false;
							}
						}
						catch
						{
							// If the tries themselves throw, one more plain Parse is attempted,
							// and its failure falls through to the outer catch as null.
							newDate = DateTime.Parse(this.edit.Text, Application.CurrentCulture.DateTimeFormat);
						}
					}
					catch
					{
						isDateNullText = true;
						this.lastEditStyle = false;
					}
				}
			}
			// Validate events.
			if (isDateNullText != this.isNullDate || newDate != this.value || isNullDate && this.edit.Text.Length > 0)
			{
				// Parse is raised only for a real difference: a change in null state, a new date,
				// or text typed while null. Its arguments carry the control text and the proposed
				// result.
				ParseEventArgs e = new ParseEventArgs(this.Text, newDate, isDateNullText);
				this.OnParse(e);
				// Now evaluate.
				if (e.IsNullDate)
				{
					// What is committed is read back from the event arguments after the handlers
					// run. The null branch does not check Nullable.
					if (!this.isNullDate)
					{
						this.isNullDate = true;
						this.OnBindableValueChanged(EventArgs.Empty);
					}
				}
				else
				{
					// A different date goes through the Value setter; an equal date only clears
					// the null state and announces it.
					if (e.Value != this.value)
					{
						this.Value = e.Value;
						this.isNullDate = false;
					}
					else if (this.isNullDate)
					{
						this.isNullDate = false;
						this.OnBindableValueChanged(EventArgs.Empty);
					}
				}
			}
		}

		/// <summary>
		/// Hides property Value from designer.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetValue()
		{
			// Matches the default assigned in Initialize.
			this.Value = DateTime.Today;
		}

		/// <summary>
		/// Hides property Value from designer.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeValue()
		{
			// A null control or today's date is not serialized, because ResetValue restores today.
			if (this.IsNullDate)
				return false;

			return !(this.value.Equals(DateTime.Today));
		}

		/// <summary>
		/// The custom date-time format string.
		/// </summary>
		[Description("The custom date-time format string.")]
		[Localizable(true)]
		[DefaultValue("")]
		[Category("Behavior")]
		public string CustomFormat
		{
			get
			{
				return this.customFormat;
			}
			set
			{
				if (this.customFormat != value)
				{
					// One-letter standard format specifiers are expanded to the current culture's
					// patterns at assignment time, because CreatePortions needs the actual
					// pattern. The comparisons are case-sensitive, and "g" and "G" both become
					// short date plus short time.
					if (String.Compare(value, "d", false) == 0)
					{
						value = System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern;
					}
					if (String.Compare(value, "D", false) == 0)
					{
						value = System.Globalization.DateTimeFormatInfo.CurrentInfo.LongDatePattern;
					}
					if (String.Compare(value, "f", false) == 0)
					{
						value = System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern + " " + System.Globalization.DateTimeFormatInfo.CurrentInfo.LongTimePattern;
					}
					if (String.Compare(value, "F", false) == 0)
					{
						value = System.Globalization.DateTimeFormatInfo.CurrentInfo.FullDateTimePattern;
					}
					if (String.Compare(value, "g", false) == 0 || String.Compare(value, "G", false) == 0)
					{
						value = System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern + " " + System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortTimePattern;
					}
					if (String.Compare(value, "t", false) == 0)
					{
						value = System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortTimePattern;
					}
					if (String.Compare(value, "T", false) == 0)
					{
						value = System.Globalization.DateTimeFormatInfo.CurrentInfo.LongTimePattern;
					}
					// The expanded pattern is what gets stored, so reading CustomFormat back after
					// assigning "d" returns the culture's short date pattern.
					this.customFormat = value;
					this.CreatePortions();
				}
			}
		}

		/// <summary>
		/// Gets or sets the date-time format string.
		/// </summary>
		[Localizable(true)]
		[Description("The format of the date and time displayed in the control.")]
		[DefaultValue(DateFormat.Short)]
		[Category("Behavior")]
		public DateFormat DateFormat
		{
			get
			{
				return this.dateFormat;
			}
			set
			{
				// Undefined enum values throw before any state changes.
				if (!Enum.IsDefined(typeof(DateFormat), value))
				{
					throw new InvalidEnumArgumentException();
				}
				if (this.dateFormat != value)
				{
					this.dateFormat = value;
					this.UpdateControl();
					this.CreatePortions();
				}
			}
		}

		private string CurrentFormat
		{
			get
			{
				// Maps DateFormat to a pattern of the current culture. Custom returns CustomFormat
				// as stored, which may be empty, and an empty format produces no portions.
				switch (this.dateFormat)
				{
					case DateFormat.Custom:
						return this.customFormat;

					case DateFormat.DateTime:
						return System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern + " " + System.Globalization.DateTimeFormatInfo.CurrentInfo.LongTimePattern;

					case DateFormat.Long:
						return System.Globalization.DateTimeFormatInfo.CurrentInfo.LongDatePattern;

					case DateFormat.Short:
						return System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern;

					case DateFormat.Time:
						return System.Globalization.DateTimeFormatInfo.CurrentInfo.LongTimePattern;

					default:
						return "";
				}
			}
		}

		#endregion

		#region Render

		/// <summary>
		/// Background image
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override Image BackgroundImage
		{
			get
			{
				return base.BackgroundImage;
			}
			set
			{
				base.BackgroundImage = value;
			}
		}

		/// <summary>
		/// Width of the border used to calculate the automatic height.
		/// </summary>
		private int BorderWidth
		{
			get
			{
				// Two pixels per side whenever an effective border exists; UpdateRectAndHeight
				// uses it for the automatic height.
				if (this.GetBorderStyle() == BorderStyle.None)
					return 0;

				return 2;
			}
		}

		#endregion

		#region Paint the controls

		/// <summary>
		/// Calculates the bounds of the buttons, the date portions and the inner text box.
		/// </summary>
		private void Draw(Graphics graphics)
		{
			// Layout pass run from OnPaint after UpdateControl. It places the drop-down button,
			// the spin buttons, the check box and either the date parts or the text box inside the
			// border.
			this.SetBorderPaintedWidth();

			// Outside rectangle
			Rectangle rec = this.ClientRectangle;
			// Everything is placed inside the painted border. Example: a 200 by 20 client area
			// with a 2 pixel border leaves 196 by 16.
			rec.Inflate(-borderPaintedWidth, -borderPaintedWidth);

			int realright = rec.Right;

			// Width reserved for the drop-down button: scroll bar width minus one, a fixed 11 for
			// the styled visual styles, and one more pixel when the button is not drawn with a
			// theme. With a 17 pixel scroll bar and unthemed Standard style that gives 17.
			int offRight = 0;
			if (this.showDropDown)
			{
				offRight = SystemInformation.VerticalScrollBarWidth - 1;
				if (Office2007StyleDropDownButton)
					offRight = 11;
				else if (!this.VisualThemePrevailsArea(ThemedArea.DropDownButton))
					++offRight;
			}

			Rectangle dropDownButtonRectangle;
			// In right-to-left layout the drop-down button sits at the left edge, and realright
			// becomes its right edge, the start of the free area.
			if (this.RightToLeft == RightToLeft.Yes)
			{
				dropDownButtonRectangle = new Rectangle(rec.Left, rec.Top, offRight, rec.Height);
				if (offRight > 0)
				{
					// Pixel adjustments so the themed or styled button meets the border; the
					// amounts depend on whether a border is painted and on the border style.
					if (Office2007StyleDropDownButton || this.VisualThemePrevailsArea(ThemedArea.DropDownButton) && this.VisualThemePrevailsArea(ThemedArea.Border))
					{
						if (this.borderPaintedWidth > 0)
						{
							dropDownButtonRectangle.Inflate(0, 1);
							dropDownButtonRectangle.X -= 1;
						}
						dropDownButtonRectangle.Width += 1;
					}
					else if (!this.VisualThemePrevailsArea(ThemedArea.Border))
					{
						if (this.GetBorderStyle() != BorderStyle.Sunken && this.GetBorderStyle() != BorderStyle.Raised)
						{
							dropDownButtonRectangle.X -= 1;
							dropDownButtonRectangle.Inflate(0, 1);
						}
						else
						{
							dropDownButtonRectangle.Y += 1;
							dropDownButtonRectangle.Height -= 1;
						}
					}
				}
				realright = dropDownButtonRectangle.Right;
			}
			else
			{
				dropDownButtonRectangle = new Rectangle(rec.Right - offRight, rec.Top, offRight, rec.Height);
				if (offRight > 0)
				{
					if (Office2007StyleDropDownButton || this.VisualThemePrevailsArea(ThemedArea.DropDownButton) && this.VisualThemePrevailsArea(ThemedArea.Border))
					{
						if (this.borderPaintedWidth > 0)
							dropDownButtonRectangle.Inflate(0, 1);
						else
							dropDownButtonRectangle.X -= 1;
						dropDownButtonRectangle.Width += 1;
					}
					else if (!this.VisualThemePrevailsArea(ThemedArea.Border) && this.GetBorderStyle() != BorderStyle.Sunken && this.GetBorderStyle() != BorderStyle.Raised)
					{
						dropDownButtonRectangle.X += 1;
						dropDownButtonRectangle.Inflate(0, 1);
					}
				}
				// Left-to-right: the button sits at the right edge and realright is its left edge,
				// the end of the free text area.
				realright = dropDownButtonRectangle.Left;
			}

			// The drop-down rectangle is final here. The same variable is reused below as the
			// anchor for the spin buttons.
			this.dropDownButton.Rectangle = dropDownButtonRectangle;

			// UpDown
			int offsetDownHeight = 0;
			// The spin button pair gets the same width rule as the drop-down button, or zero width
			// when ShowUpDown is off.
			if (!this.showUpDown)
				offRight = 0;
			else
			{
				offRight = SystemInformation.VerticalScrollBarWidth - 1;
				if (this.Office2007StyleDropDownButton)
				{
					offRight = 11;
					if (this.ShowDropDown)
					{
						// With a styled drop-down button beside the spin buttons, the spin column
						// moves by the border width and offsetDownHeight makes a gap between up
						// and down; a 1 pixel border still gets a 2 pixel gap.
						if (this.borderPaintedWidth < 2 && this.borderPaintedWidth > 0)
						{
							offsetDownHeight = 2;
							if (this.RightToLeft != RightToLeft.Yes)
								dropDownButtonRectangle.X -= 1;
							else
								dropDownButtonRectangle.X += 1;
						}
						else
						{
							offsetDownHeight = borderPaintedWidth;
							if (this.RightToLeft != RightToLeft.Yes)
								dropDownButtonRectangle.X -= borderPaintedWidth;
							else
								dropDownButtonRectangle.X += borderPaintedWidth;
						}
					}
				}
				else if (!this.VisualThemePrevailsArea(ThemedArea.DropDownButton))
					++offRight;
			}

			if (this.RightToLeft == RightToLeft.Yes)
			{
				// Right-to-left: the spin column starts at the drop-down button's right edge, so
				// it lies just inside it.
				dropDownButtonRectangle = new Rectangle(dropDownButtonRectangle.Right, rec.Top, offRight, rec.Height);
				if (offRight > 0)
				{
					if (Office2007StyleDropDownButton || this.VisualThemePrevailsArea(ThemedArea.DropDownButton) && this.VisualThemePrevailsArea(ThemedArea.Border))
					{
						if (borderPaintedWidth > 0)
						{
							if (!this.Windows7ThemePrevailsArea(ThemedArea.DropDownButton))
								dropDownButtonRectangle.Inflate(0, 1);
							else if (!this.ShowUpDown)
								++dropDownButtonRectangle.X;

							--dropDownButtonRectangle.X;
						}
						dropDownButtonRectangle.Width += 1;
					}
					else if (!this.VisualThemePrevailsArea(ThemedArea.Border) && this.GetBorderStyle() != BorderStyle.Sunken && this.GetBorderStyle() != BorderStyle.Raised)
						dropDownButtonRectangle.Inflate(0, 1);
				}

				realright = dropDownButtonRectangle.Right;
			}
			else
			{
				// Left-to-right: the spin column ends where the drop-down button begins.
				dropDownButtonRectangle = new Rectangle(dropDownButtonRectangle.Left - offRight, rec.Top, offRight, rec.Height);

				if (offRight > 0)
				{
					if (Office2007StyleDropDownButton || this.VisualThemePrevailsArea(ThemedArea.DropDownButton) && this.VisualThemePrevailsArea(ThemedArea.Border))
					{
						if (this.borderPaintedWidth > 0)
						{
							if (!this.Windows7ThemePrevailsArea(ThemedArea.DropDownButton))
								dropDownButtonRectangle.Inflate(0, 1);
							else if (!this.ShowDropDown)
								--dropDownButtonRectangle.X;
						}
						else
							--dropDownButtonRectangle.X;
						dropDownButtonRectangle.Width += 1;
					}
					else if (!this.VisualThemePrevailsArea(ThemedArea.Border) && this.GetBorderStyle() != BorderStyle.Sunken && this.GetBorderStyle() != BorderStyle.Raised)
					{
						if (!this.showDropDown) ++dropDownButtonRectangle.X;
						dropDownButtonRectangle.Inflate(0, 1);
					}
				}

				realright = dropDownButtonRectangle.Left;
			}

			// The column is split in two. Example: height 16 with no gap gives up 8 and down 8
			// starting at +8; with offsetDownHeight 2 the down button starts at +9 and is 7 high,
			// and OffsetHeight is 7.
			this.upButton.Rectangle = new Rectangle(dropDownButtonRectangle.Left, dropDownButtonRectangle.Top, dropDownButtonRectangle.Width, dropDownButtonRectangle.Height / 2);
			this.downButton.Rectangle = new Rectangle(dropDownButtonRectangle.Left, dropDownButtonRectangle.Top + (dropDownButtonRectangle.Height + offsetDownHeight) / 2, dropDownButtonRectangle.Width,
				dropDownButtonRectangle.Height - offsetDownHeight - (dropDownButtonRectangle.Height - offsetDownHeight) / 2);
			this.downButton.OffsetHeight = (dropDownButtonRectangle.Height - offsetDownHeight) / 2;

			// Check box
			int offset = 14;
			// The check box takes 14 pixels next to the border, at the left edge or at the right
			// edge in right-to-left layout, and zero width when hidden.
			if (!this.showCheckBox)
				offset = 0;
			if (this.RightToLeft == RightToLeft.Yes)
			{
				if (this.showCheckBox)
					checkBoxButton.Rectangle = new Rectangle(rec.Right - offset - 1, rec.Top, offset, rec.Height);
				else
					checkBoxButton.Rectangle = new Rectangle(rec.Right - offset, rec.Top, offset, rec.Height);
			}
			else
			{
				if (this.showCheckBox)
					checkBoxButton.Rectangle = new Rectangle(rec.Left + 1, rec.Top, offset, rec.Height);
				else
					checkBoxButton.Rectangle = new Rectangle(rec.Left, rec.Top, offset, rec.Height);
			}

			if (this.editStyle == EditStyle.Masked)
			{
				// Recalculate the portions and clipping area
				int xoff;
				// Left-to-right, parts are laid out after the check box with a 1 pixel gap. Parts
				// that measure zero width take no space.
				if (this.RightToLeft == RightToLeft.No)
				{
					xoff = checkBoxButton.Rectangle.Right + 1;
					foreach (DateProtion p in this.portions)
					{
						// Each part measures itself with the current font and value, 1 pixel
						// inside the top and bottom of the inner area.
						p.Calculate(graphics, this.Font, xoff, rec.Top + 1, rec.Height - 2, value);
						if (p.DrawingRectangle.Width > 0)
							xoff += p.DrawingRectangle.Width + 1;
					}
				}
				else
				{
					// Right-to-left, the parts are visited from last to first, and each next one
					// ends 1 pixel to the left of the one before.
					xoff = checkBoxButton.Rectangle.Left - 1;
					for (int i = portions.Length - 1; i >= 0; i--)
					{
						DateProtion p = portions[i];
						p.CalculateReversed(graphics, this.Font, xoff, rec.Top + 1, rec.Height - 2, value);
						if (p.DrawingRectangle.Width > 0)
							xoff = p.DrawingRectangle.Left - 1;
					}
				}
			}
			else if (edit != null)
			{
				// Free text
				if (this.RightToLeft == RightToLeft.No)
				{
					// Free style: the text box fills the space between the check box and the
					// buttons, less 1 pixel.
					int xoff = checkBoxButton.Rectangle.Right + 1;
					edit.Bounds = new Rectangle(xoff, rec.Top, realright - xoff - 1, rec.Height);
				}
				else
				{
					int xoff = checkBoxButton.Rectangle.Left - 1;
					edit.Bounds = new Rectangle(realright, rec.Top, xoff - realright, rec.Height);
				}
				// Centres the box vertically. Example: inner height 16 and box height 13 put the
				// box 1 pixel below the inner top.
				edit.Top = rec.Top + (rec.Height - edit.Height) / 2;
			}

			// Only the designer needs roundHeight. Example: display height 20 and text height 13
			// give (20 - 13) / 2 + 13 = 16.
			if (this.DesignMode)
			{
				StringFormat format = new StringFormat(!this.UseCompatibleTextRendering);
				format.SetRightToLeft(this.RightToLeft);
				format.SetAlignment(StringAlignment.Near);
				format.SetSingleLine(true);
				int textHeight = (int)format.MeasureString(graphics, Text, this.Font, 0).Height;
				roundHeight = (this.DisplayRectangle.Height - textHeight) / 2 + textHeight;
				format.Dispose();
			}
			// Schedules a repaint of the new layout. That paint does not lay out again, because
			// OnPaint clears initialized after calling Draw.
			this.Invalidate();
		}

		protected override void OnForeColorChanged(EventArgs e)
		{
			base.OnForeColorChanged(e);
			if (edit != null)
			{
				// Keeps the text box colour in line with the scheme-aware BoxForeColor.
				this.edit.ForeColor = this.BoxForeColor;
			}
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			// Size, visibility and font changes all mark the layout dirty and may recompute the
			// automatic height.
			this.UpdateControl();
		}

		protected override void OnVisibleChanged(EventArgs e)
		{
			base.OnVisibleChanged(e);
			this.UpdateControl();
		}

		protected override void OnFontChanged(EventArgs e)
		{
			base.OnFontChanged(e);
			this.UpdateControl();
		}

		protected override void OnEnabledChanged(EventArgs e)
		{
			base.OnEnabledChanged(e);
			// A disabled control hides the text box, so OnPaint's own text drawing, with the
			// disabled colours, shows through instead.
			if (edit != null)
				this.edit.Visible = this.Enabled;
		}

		protected override void OnBackColorChanged(EventArgs e)
		{
			if (edit != null)
			{
				// The text box is given the computed box colour before the base class raises
				// BackColorChanged.
				this.edit.BackColor = this.BoxBackColor;
			}

			base.OnBackColorChanged(e);
		}

		private void UpdateRectAndHeight()
		{
			this.SetBorderPaintedWidth();
			Rectangle rec = this.ClientRectangle;
			rec.Inflate(-borderPaintedWidth, -borderPaintedWidth);

			// Only an AutoSize control that is not docked adjusts its own height.
			if (this.autoHeight && this.Dock == DockStyle.None)
			{
				// Make the height depend on the font height.
				int h = 0;

				// Height is font height plus border and padding. Example: a 14.6 pixel font height
				// truncates to 14, giving 16, plus 2 * 2 + 2 = 22 with a border; without a border
				// it is 16 + 0 + 2 + 2 = 20.
				h = (int)this.Font.GetHeight() + 2;

				h += this.BorderWidth * 2 + 2;
				if (this.BorderWidth == 0)
					h += 2;

				if (this.Height != h)
				{
					this.Height = h;
				}
			}
		}

		/// <summary>
		/// Indicates whether visual styles of the operating system are used.
		/// </summary>
		private bool UseThemes
		{
			get
			{
				// Reassigned at the start of every OnPaint from the system theme state. A change
				// relayouts, because button widths depend on whether themes prevail.
				return this.useThemes;
			}
			set
			{
				if (this.useThemes != value)
				{
					this.useThemes = value;
					this.UpdateControl();
				}
			}
		}

		internal bool CanDraw
		{
			get
			{
				// Both Enabled and the drop-down calendar's Enabled state, mirrored in draws, must
				// be true.
				return (this.Enabled && this.draws);
			}
		}

		internal void SetDraws(bool value)
		{
			if (this.draws != value)
			{
				this.draws = value;
				this.Invalidate();
			}
		}

		private VisualStyleManagerRenderer StyleRenderer
		{
			get
			{
				// Created on demand but disposed at the end of every OnPaint, so each paint builds
				// a new one.
				if (this.styleRenderer == null)
				{
					this.styleRenderer = new VisualStyleManagerRenderer(this.VisualStyle);
				}
				return this.styleRenderer;
			}
		}

		private void DrawOneChevron(Graphics g, Rectangle r, int dir)
		{
			Pen p = null;
			// Reads the styleRenderer field rather than the property, so the renderer's arrow
			// colour is used only when StyleRenderer was already touched during the current paint;
			// otherwise BoxForeColor.
			if (this.Enabled)
			{
				if (this.styleRenderer != null)
				{
					p = new Pen(this.styleRenderer.ArrowColor);
				}
				else
				{
					p = new Pen(this.BoxForeColor);
				}
			}
			else
			{
				p = new Pen(this.DisabledForeColor);
			}
			// The pen is created per call and disposed right after the chevron is drawn.
			CalendarHelper.DrawChevron(g, r.Width, r, dir, p);
			p.Dispose();
			p = null;
		}

		private bool IsFocusdOrOpen
		{
			get
			{
				// Any BorderStyle other than None counts as always active. A borderless control
				// counts only while hovered, focused or dropped down, and only with HoverMode
				// None.
				if (this.BorderStyle != BorderStyle.None)
					return true;

				if (this.HoverMode == HoverMode.None)
				{
					if (this.IsActivated || this.ContainsFocus || this.DroppedDown)
						return true;
				}
				return false;
			}
		}

		internal void UpdateControl()
		{
			// Relayout is deferred: initialized makes the next OnPaint call Draw. The height is
			// fixed right away because changing it triggers a resize.
			this.initialized = true;
			this.UpdateRectAndHeight();
			this.Invalidate();
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			// The theme state is reread on every paint, and its setter relayouts when it changes.
			this.UseThemes = VisualStyleManagerRenderer.ThemesEnabled(this.Office2007StyleDropDownButton) || this.VisualStyle == VisualStyle.VS2010;

			// A dirty layout is rebuilt before anything is drawn, because all rectangles below
			// come from Draw.
			if (this.initialized)
			{
				this.Draw(e.Graphics);
				this.initialized = false;
			}

			if (this.IsFocusdOrOpen)
			{
				// Rounded renderers do not cover the corners around the drop-down button, so the
				// parent's background is painted there first.
				if (this.VisualStyle == VisualStyle.Office2010 || this.VisualStyle == VisualStyle.Office2007 || this.Windows7ThemePrevailsArea(ThemedArea.Border))
				{
					Rectangle r = this.dropDownButton.Rectangle;
					r.Inflate(1, 1);
					System.Windows.Forms.ButtonRenderer.DrawParentBackground(e.Graphics, r, this);
				}
			}

			Color fc = this.BoxForeColor;
			if (this.Enabled)
			{
				Brush b = new SolidBrush(this.BoxBackColor);

				Rectangle rr = this.ClientRectangle;
				// With an effective border the fill stays 1 pixel inside it, so the border is not
				// overpainted.
				if (this.IsFocusdOrOpen)
					rr.Inflate(-1, -1);

				e.Graphics.FillRectangle(b, rr);
				b.Dispose();
				// An unchecked check box draws the date in the disabled colour even though the
				// control is enabled.
				if (this.showCheckBox && !this.isChecked)
					fc = this.DisabledForeColor;
			}
			else
			{
				Rectangle r = this.ClientRectangle;
				if (this.IsFocusdOrOpen)
					r.Inflate(-1, -1);

				Brush b = new SolidBrush(this.DisabledBackColor);

				e.Graphics.FillRectangle(b, r);
				b.Dispose();
				fc = this.DisabledForeColor;
			}

			// Paint Dates
			StringFormat f = new StringFormat(!this.UseCompatibleTextRendering);
			// Typographic formatting unless compatible text rendering is requested. Right-to-left
			// follows the control, single line only.
			f.SetRightToLeft(this.RightToLeft);
			f.SetAlignment(StringAlignment.Near);
			f.SetSingleLine(true);

			if (this.editStyle == EditStyle.Masked)
			{
				Rectangle rec;
				string s;
				foreach (DateProtion p in this.portions)
				{
					rec = p.DrawingRectangle;
					s = p.GetText(this.value, this.isNullDate);
					switch (p.Type)
					{
						case PortionType.Month:
						case PortionType.Day:
						case PortionType.Year:
						case PortionType.Hour12:
						case PortionType.Hour24:
						case PortionType.Minute:
						case PortionType.Second:
							// Numeric parts showing a single character are aligned to the far edge
							// of their rectangle; other parts are centred.
							if (s.Length == 1)
							{
								f.SetAlignment(StringAlignment.Far);
							}
							else
							{
								f.SetAlignment(StringAlignment.Center);
							}
							break;
						default:
							f.SetAlignment(StringAlignment.Center);
							break;
					}

					// The selected part is highlighted only while focus is inside the control and
					// the check box, if shown, is checked.
					if (p.Selected && this.ContainsFocus)
					{
						if (!this.showCheckBox || this.isChecked)
						{
							e.Graphics.FillRectangle(SystemBrushes.Highlight, rec);
							f.DrawString(e.Graphics, s, rec, this.Font, SystemColors.HighlightText);
							continue;
						}
					}
					f.DrawString(e.Graphics, s, rec, this.Font, fc);
				}
			}
			else
			{
				// Free style paints the text at the text box bounds. This is visible when the box
				// is hidden because the control is disabled.
				f.DrawString(e.Graphics, this.Text, edit.Bounds, this.Font, fc);
			}
			f.Dispose();

			// A ribbon edit control only shows its buttons when it is active
			bool drawButtons = true;
			// A ribbon edit control that is idle draws its buttons without their background and
			// border.
			if (this.actAsRibbonEditControl && !this.IsActivated && !this.ContainsFocus && !this.DroppedDown)
				drawButtons = false;

			// Draw Border
			bool painted = false;
			bool isFocused = false;
			bool isOpen = false;
			// Focus and open state feed the button visuals only with HoverMode None; with another
			// mode they stay false.
			if (this.HoverMode == HoverMode.None)
			{
				isFocused = this.IsActivated || this.ContainsFocus;
				isOpen = this.DroppedDown;
			}

			if (this.IsFocusdOrOpen)
			{
				// When themes prevail for the border, the first matching renderer draws it: Office
				// renderer, styled flat pen, Windows 7 theme renderer, and then the themed
				// painter, whose own result decides whether the fallbacks below run.
				if (this.VisualThemePrevailsArea(ThemedArea.Border))
				{
					painted = true;
					if (this.Themed)
					{
						((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DrawBorder(e.Graphics, this.ClientRectangle, false, false, !this.Enabled,
							this.actAsRibbonEditControl, this.RightToLeft == RightToLeft.Yes, this.RightToLeft == RightToLeft.No);
					}
					else if (this.Office2007StyleDropDownButton)
					{
						Pen p;
						if (this.Enabled)
						{
							p = new Pen(this.StyleRenderer.BorderColor);
						}
						else
						{
							p = new Pen(SystemColors.ControlDark);
						}
						CalendarHelper.DrawBorder(e.Graphics, p, this.ClientRectangle);
						p.Dispose();
						p = null;
					}
					else if (this.Windows7ThemePrevailsArea(ThemedArea.Border))
					{
						this.ThemeRenderer.DrawBorder(e.Graphics, this.ClientRectangle, this.Enabled, this.IsActivated);
					}
					else
					{
						painted = ThemedButtonPainter.DrawBorder(e.Graphics, this.ClientRectangle, this.Enabled);
					}
				}

				if (!painted)
				{
					// The styled flat border uses the button style's border pen while focused or
					// open, and the plain flat pen otherwise.
					if (this.GetBorderStyle() == BorderStyle.Flat && this.Office2007StyleDropDownButton)
					{
						if (isFocused || isOpen)
						{
							CalendarHelper.DrawBorder(e.Graphics, this.buttonsStyle.GetBorderPen(), this.ClientRectangle);
						}
						else
						{
							CalendarHelper.DrawBorder(e.Graphics, this.FlatBorderPen, this.ClientRectangle);
						}
						painted = true;
					}
					if (!painted)
					{
						// A temporary ControlStyle carries the box colour and flat border colour
						// for the generic border drawing, and is released right after.
						ControlStyle r = new ControlStyle(null);
						r.ControlColor = this.BoxBackColor;
						r.SetFlatBorderColor(this.FlatBorderColor);
						CalendarHelper.DrawBorder(e.Graphics, r, this.ClientRectangle, this.GetBorderStyle());
						r.ReleaseResources();
						r = null;
					}
				}
			}
			painted = false;

			// CheckBox
			if (this.showCheckBox)
			{
				// Check box drawing follows the same order: Office renderer, styled box, themed
				// painter, then the plain DrawCheckBox.
				if (this.VisualThemePrevailsArea(ThemedArea.DropDownButton))
				{
					if (this.Themed)
					{
						CheckState checkedState = CheckState.Unchecked;
						if (this.Checked)
						{
							checkedState = CheckState.Checked;
						}
						Rectangle r = this.checkBoxButton.Rectangle;
						// The Office renderer's check box is 13 by 13, centred in the 14 pixel
						// area.
						Rectangle rc = new Rectangle(r.Left + ((r.Width - 13) / 2), r.Top + ((r.Height - 13) / 2), 13, 13);
						((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).PaintCheckBox(e.Graphics, rc, checkedState, this.checkBoxButton.IsHot, this.checkBoxButton.IsPressed, !this.Enabled);
						painted = true;
					}
					else if (this.Office2007StyleDropDownButton)
					{
						this.DrawStyledCheckBox(e.Graphics);
						painted = true;
					}
					else
					{
						painted = ThemedButtonPainter.DrawCheckBox(e.Graphics, this.checkBoxButton.Rectangle, this.checkBoxButton.IsHot,
							this.checkBoxButton.IsPressed, this.isChecked, this.Enabled);
					}
				}

				if (!painted)
					this.DrawCheckBox(e.Graphics);

				painted = false;
			}

			// Decides whether button borders are drawn: when focused or open, or with HoverMode
			// None while a border style is set.
			bool mouseOverCond = isFocused || isOpen || this.hoverMode == HoverMode.None && !(this.BorderStyle == BorderStyle.None);

			// DropDown Button
			if (this.showDropDown)
			{
				// Themed or styled drop-down drawing is attempted first; painted stays false when
				// no themed path handled it, and PaintButton draws the plain button.
				if (this.VisualThemePrevailsArea(ThemedArea.DropDownButton))
				{
					if (this.Office2007StyleDropDownButton)
					{
						// When drawing is suppressed by the calendar, the button area is first
						// filled with the disabled background.
						if (!this.CanDraw)
						{
							Brush brush = new SolidBrush(this.DisabledBackColor);
							e.Graphics.FillRectangle(brush, this.dropDownButton.Rectangle);
							brush.Dispose();
						}

						if (this.Themed)
						{
							if (this.Enabled)
							{
								if (drawButtons)
								{
									((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DrawDropDownButton(e.Graphics, this.dropDownButton.Rectangle, isFocused || this.dropDownButton.IsHot || this.DroppedDown,
										isOpen || (this.dropDownButton.IsPressed || this.DroppedDown), !this.CanDraw);
									// Draw the borders
									if (mouseOverCond)
									{
										((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DrawBorder(e.Graphics, Rectangle.Inflate(this.dropDownButton.Rectangle, 1, 1),
											isFocused || this.dropDownButton.IsHot || this.DroppedDown, isOpen || (this.dropDownButton.IsPressed || this.DroppedDown),
											!this.CanDraw, this.actAsRibbonEditControl, this.RightToLeft == RightToLeft.Yes, this.RightToLeft == RightToLeft.No);
									}
								}
								else
								{
									((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DrawButtonArrow(e.Graphics, this.dropDownButton.Rectangle, 1, false, false, false);
								}
							}
							else
							{
								((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DrawButtonArrow(e.Graphics, this.dropDownButton.Rectangle, 1, false, false, true);
							}
						}
						else
						{
							this.StyleRenderer.DrawButton(e.Graphics, this.dropDownButton.Rectangle, this.dropDownButton.Rectangle, isFocused || this.dropDownButton.IsHot || this.DroppedDown,
								isOpen || (this.dropDownButton.IsPressed || this.DroppedDown), this.CanDraw, true, mouseOverCond, this.borderPaintedWidth > 0, this.VisualStyle);
							this.DrawOneChevron(e.Graphics, this.dropDownButton.Rectangle, 1);
						}

						painted = true;
					}
					else if (this.Windows7ThemePrevailsArea(ThemedArea.SpinButtons))
					{
						bool isRTL = this.RightToLeft == RightToLeft.Yes;
						painted = this.ThemeRenderer.DrawScrollButton(e.Graphics, this.dropDownButton.Rectangle, !isRTL, isRTL,
							this.CanDraw, isOpen || this.dropDownButton.IsPressed || this.DroppedDown, this.dropDownButton.IsHot, 1);
					}
					else
					{
						painted = ThemedButtonPainter.DrawDropDownButton(e.Graphics, this.dropDownButton.Rectangle, isFocused || this.dropDownButton.IsHot,
							isOpen || this.dropDownButton.IsPressed, this.CanDraw);
					}
				}

				if (!painted)
					this.dropDownButton.PaintButton(e.Graphics, this.buttonsStyle, this.CanDraw, isFocused, isOpen, this.Office2007StyleDropDownButton && mouseOverCond, this.FlatBorderPen, this.borderPaintedWidth > 0, this.Office2007StyleDropDownButton);

				painted = false;
			}

			// UpDown
			if (this.showUpDown)
			{
				// Up button
				if (this.VisualThemePrevailsArea(ThemedArea.SpinButtons))
				{
					// The Office renderer draws a background, an optional border and an arrow for
					// each spin button; a disabled control gets a plain background.
					if (this.Themed)
					{
						if (this.Enabled)
						{
							if (drawButtons)
							{
								((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DrawEditButtonBackground(e.Graphics, this.upButton.Rectangle, isFocused || this.upButton.IsHot, this.upButton.IsPressed, !this.Enabled);
								if (mouseOverCond)
								{
									((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DrawBorder(e.Graphics, Rectangle.Inflate(this.upButton.Rectangle, 1, 1), isFocused || this.upButton.IsHot, this.upButton.IsPressed, !this.Enabled,
										this.actAsRibbonEditControl, this.RightToLeft == RightToLeft.Yes, this.RightToLeft == RightToLeft.No);
								}
							}
						}
						else
						{
							((Janus.Windows.Common.VisualStyleControlRenderer)this.office2007ControlRenderer).DrawEditButtonBackground(e.Graphics, this.upButton.Rectangle, false, false, true);
						}
						((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DrawButtonArrow(e.Graphics, this.upButton.Rectangle, -1, isFocused || this.upButton.IsHot,
							this.upButton.IsPressed, !this.Enabled);
						painted = true;
					}
					else if (this.Office2007StyleDropDownButton)
					{
						// The styled renderer draws the full column spanning up and down, with the
						// up button as the highlighted part.
						Rectangle r2 = this.upButton.Rectangle;
						r2.Height = this.downButton.Rectangle.Bottom - this.upButton.Rectangle.Top;
						this.StyleRenderer.DrawButton(e.Graphics, r2, this.upButton.Rectangle, isFocused || this.upButton.IsHot, this.upButton.IsPressed, this.Enabled, true,
							mouseOverCond, this.borderPaintedWidth > 0, this.VisualStyle);
						this.DrawOneChevron(e.Graphics, this.upButton.Rectangle, -1);
						painted = true;
					}
					else if (this.Windows7ThemePrevailsArea(ThemedArea.DropDownButton))
					{
						painted = this.ThemeRenderer.DrawScrollButton(e.Graphics, this.upButton.Rectangle, false, false, this.Enabled, this.upButton.IsPressed, isFocused || this.upButton.IsHot, -1);
					}
					else
					{
						painted = ThemedButtonPainter.DrawUpButton(e.Graphics, this.upButton.Rectangle, isFocused || this.upButton.IsHot, this.upButton.IsPressed, this.Enabled);
					}
				}

				// No themed renderer handled the up button, so the generic button painter draws
				// it.
				if (!painted)
					this.upButton.PaintButton(e.Graphics, this.buttonsStyle, this.Enabled, isFocused, isOpen, this.Office2007StyleDropDownButton && mouseOverCond, this.FlatBorderPen, this.borderPaintedWidth > 0, this.Office2007StyleDropDownButton);

				painted = false;

				// Down button
				if (this.VisualThemePrevailsArea(ThemedArea.SpinButtons))
				{
					if (this.Themed)
					{
						if (this.Enabled)
						{
							if (drawButtons)
							{
								((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DrawEditButtonBackground(e.Graphics, this.downButton.Rectangle, isFocused || this.downButton.IsHot,
									this.downButton.IsPressed, !this.Enabled);
								if (mouseOverCond)
								{
									((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DrawBorder(e.Graphics, Rectangle.Inflate(this.downButton.Rectangle, 1, 1), isFocused || this.downButton.IsHot,
										this.downButton.IsPressed, !this.Enabled, this.actAsRibbonEditControl, this.RightToLeft == RightToLeft.Yes, this.RightToLeft == RightToLeft.No);
								}
							}
						}
						else
						{
							((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DrawEditButtonBackground(e.Graphics, this.downButton.Rectangle, false, false, true);
						}
						((Janus.Windows.Common.VisualStyleControlRenderer)this.Office2007ControlRenderer).DrawButtonArrow(e.Graphics, this.downButton.Rectangle, 1, isFocused || this.downButton.IsHot, this.downButton.IsPressed, !this.Enabled);
						painted = true;
					}
					else if (this.Office2007StyleDropDownButton)
					{
						// Same spanning column as for the up button, but with the down button as
						// the highlighted part.
						Rectangle r2 = this.upButton.Rectangle;
						r2.Height = this.downButton.Rectangle.Bottom - this.upButton.Rectangle.Top;
						this.StyleRenderer.DrawButton(e.Graphics, r2, this.downButton.Rectangle, isFocused || this.downButton.IsHot, this.downButton.IsPressed, this.Enabled, true,
							mouseOverCond, this.borderPaintedWidth > 0, this.VisualStyle);
						this.DrawOneChevron(e.Graphics, this.downButton.Rectangle, 1);
						painted = true;
					}
					else if (this.Windows7ThemePrevailsArea(ThemedArea.SpinButtons))
					{
						painted = this.ThemeRenderer.DrawScrollButton(e.Graphics, this.downButton.Rectangle, false, false, this.Enabled, this.downButton.IsPressed, isFocused || this.downButton.IsHot, 1);
					}
					else
					{
						painted = ThemedButtonPainter.DrawDownButton(e.Graphics, this.downButton.Rectangle, isFocused || this.downButton.IsHot, this.downButton.IsPressed, this.Enabled);
					}
				}

				if (!painted)
					this.downButton.PaintButton(e.Graphics, this.buttonsStyle, this.Enabled, isFocused, isOpen, this.Office2007StyleDropDownButton && mouseOverCond, this.FlatBorderPen, this.borderPaintedWidth > 0, this.Office2007StyleDropDownButton);

				painted = false;
			}

			// Without any theme the hot button is painted again on top when the button style asks
			// for hot buttons; the check box is excluded.
			if (!this.Themed)
			{
				if (!this.useThemes || this.ThemedAreas == ThemedArea.None)
				{
					if (this.buttonsStyle.ShowHotButtons && this.hotButton != null && this.hotButton != this.checkBoxButton)
						this.hotButton.PaintButton(e.Graphics, this.buttonsStyle, this.Enabled, isFocused, isOpen, this.Office2007StyleDropDownButton && this.IsFocusdOrOpen, this.FlatBorderPen, this.borderPaintedWidth > 0, this.Office2007StyleDropDownButton);
				}
			}

			// Pens and renderers are released after every paint and recreated on the next use.
			this.ReleaseFlatBorderPen();
			this.buttonsStyle.ReleaseResources();
			if (this.styleRenderer != null)
			{
				this.styleRenderer.Dispose();
				this.styleRenderer = null;
			}
			base.OnPaint(e);
		}

		/// <summary>
		/// Draws the check box with the gradient look of the Office and Visual Studio styles.
		/// </summary>
		private void DrawStyledCheckBox(Graphics g)
		{
			Brush checkBrush = null;
			Pen checkPen = null;
			Color checkColor = Color.Empty;

			Rectangle rectangle = this.checkBoxButton.Rectangle;
			// The box is 11 by 11, centred in the area and shifted right by 1. Example: an area 14
			// wide and 16 high places it at +2 horizontally and +2 vertically.
			Rectangle boxRectangle = new Rectangle(rectangle.Left + ((rectangle.Width - 11) / 2) + 1, rectangle.Top + ((rectangle.Height - 11) / 2), 11, 11);

			// Disabled: a flat window-coloured box with a border mixed from black and the control
			// colour.
			if (!this.Enabled)
			{
				if (this.ThemedComboColors != null)
				{
					checkBrush = new SolidBrush(this.ThemedComboColors.WindowColor);
					checkColor = CalendarHelper.MixColors(Color.Black, this.ThemedComboColors.ControlColor, 0.14f);
				}
				else
				{
					checkBrush = new SolidBrush(SystemColors.Window);
					checkColor = CalendarHelper.MixColors(Color.Black, SystemColors.Control, 0.14f);
				}
				checkPen = new Pen(checkColor);
			}
			else if (this.styleRenderer != null)
			{
				checkColor = SystemColors.Highlight;
				if (this.checkBoxButton.IsHot)
				{
					if (this.checkBoxButton.IsPressed)
						checkBrush = new LinearGradientBrush(boxRectangle, this.styleRenderer.PressedColor1, this.styleRenderer.PressedColor2, LinearGradientMode.Vertical);
					else
						checkBrush = new LinearGradientBrush(boxRectangle, this.styleRenderer.HotColor1, this.styleRenderer.HotColor2, LinearGradientMode.Vertical);
				}
				else
				{
					checkBrush = new LinearGradientBrush(boxRectangle, this.styleRenderer.NormalColor, Color.White, LinearGradientMode.ForwardDiagonal);
					// Three-stop blend over the diagonal gradient: 40% of the end colour at the
					// start, 60% at 30% of the way, and all of it at the end.
					Blend b = new Blend(3);
					b.Positions = new float[] { 0, 0.3f, 1f };
					b.Factors = new float[] { 0.4f, 0.6f, 1f };
					((LinearGradientBrush)checkBrush).Blend = b;
				}
				checkPen = new Pen(this.styleRenderer.BorderColor);
			}
			else if (this.checkBoxButton.IsHot)
			{
				if (this.checkBoxButton.IsPressed)
					checkBrush = new SolidBrush(this.buttonsStyle.PressedFormatStyle.BackColor);
				else
					checkBrush = new SolidBrush(this.buttonsStyle.HotFormatStyle.BackColor);
				if (this.ThemedComboColors != null)
					checkColor = this.ThemedComboColors.HighlightColor;
				else
					checkColor = SystemColors.Highlight;
				checkPen = new Pen(checkColor);
			}
			else
			{
				// Without a style renderer, the normal box fades from the dark control colour
				// toward white; the blend starts at 60% white.
				if (this.ThemedComboColors != null)
					checkColor = this.ThemedComboColors.ControlDarkColor;
				else
					checkColor = SystemColors.ControlDark;
				checkBrush = new LinearGradientBrush(boxRectangle, checkColor, Color.White, LinearGradientMode.ForwardDiagonal);
				Blend b = new Blend(3);
				b.Positions = new float[] { 0, 0.3f, 1f };
				b.Factors = new float[] { 0.6f, 0.8f, 1f };
				((LinearGradientBrush)checkBrush).Blend = b;
				checkPen = new Pen(checkColor);
			}

			g.FillRectangle(checkBrush, boxRectangle);
			checkBrush.Dispose();
			checkBrush = null;
			CalendarHelper.DrawBorder(g, checkPen, boxRectangle);
			checkPen.Dispose();

			// A light check colour on an enabled control is darkened with black through
			// CalendarHelper.MixColors so the mark stands out on the light box.
			if (this.Enabled && checkColor.GetBrightness() > 0.4)
				checkColor = CalendarHelper.MixColors(checkColor, Color.Black, 0.75f);

			if (this.isChecked)
			{
				// The mark is drawn 1 pixel inside the box; DrawDiagonalLines shrinks it again by
				// 1.
				Rectangle r2 = boxRectangle;
				r2.Inflate(-1, -1);
				checkPen = new Pen(checkColor);
				this.DrawDiagonalLines(g, r2, checkPen);
				checkPen.Dispose();
			}
		}

		/// <summary>
		/// Indicates whether the mouse is over the control.
		/// </summary>
		private bool IsActivated
		{
			get
			{
				return this.isActivated;
			}
			set
			{
				// The hover state repaints only with HoverMode None or in ribbon mode, because
				// only then does it change what is drawn.
				if (this.isActivated != value)
				{
					this.isActivated = value;

					if (this.HoverMode == HoverMode.None || this.actAsRibbonEditControl)
					{
						// In ribbon mode the text box colour follows the idle or active
						// background.
						if (this.actAsRibbonEditControl && edit != null)
						{
							edit.BackColor = this.BoxBackColor;
						}
						this.Invalidate();
					}
				}
			}
		}

		private void DrawCheckBox(Graphics g)
		{
			// Styled visual styles reuse the gradient check box.
			if (this.Office2007StyleDropDownButton)
			{
				this.DrawStyledCheckBox(g);
				return;
			}

			Rectangle r = this.checkBoxButton.Rectangle;
			// Same 11 by 11 box placement as DrawStyledCheckBox.
			Rectangle rc = new Rectangle(r.Left + ((r.Width - 11) / 2) + 1, r.Top + ((r.Height - 11) / 2), 11, 11);
			Pen p;
			Brush backColorBrush;

			if (this.Enabled)
			{
				p = new Pen(this.FlatBorderColor);
				if (this.ThemedComboColors != null)
					backColorBrush = new SolidBrush(this.ThemedComboColors.WindowColor);
				else
					backColorBrush = new SolidBrush(SystemColors.Window);
			}
			else
			{
				p = new Pen(this.DisabledForeColor);
				backColorBrush = new SolidBrush(this.DisabledBackColor);
			}

			// The border is drawn with the flat border pen, and the rectangle
			// CalendarHelper.DrawBorder returns is filled as the inside.
			rc = CalendarHelper.DrawBorder(g, this.FlatBorderPen, rc);
			// The inside of the box
			g.FillRectangle(backColorBrush, rc);

			// Without a pen argument, DrawDiagonalLines picks the window text colour, or the
			// disabled colour on a disabled control.
			if (this.isChecked)
				this.DrawDiagonalLines(g, rc, null);

			p.Dispose();
			backColorBrush.Dispose();
		}

		/// <summary>
		/// Draws the check mark of the check box.
		/// </summary>
		private void DrawDiagonalLines(Graphics g, Rectangle r, Pen p)
		{
			if (p == null)
			{
				p = SystemPens.WindowText;
				if (!this.Enabled)
					p = new Pen(this.DisabledForeColor);
			}
			// The mark uses the rectangle shrunk by 1 on each side.
			r.Inflate(-1, -1);

			int by = r.Top + 2;
			int slided = r.Left;
			// One 3 pixel vertical stroke per column, moving down for the first two columns and up
			// afterwards. Example: width 7 gives stroke tops at +2, +3, +4, +3, +2, +1, +0, which
			// forms a check mark.
			for (int i = 0; i < r.Width; i++)
			{
				g.DrawLine(p, slided, by, slided, by + 2);
				if (i < 2)
					by++;
				else
					by--;
				++slided;
			}
		}

		#endregion

		#region Portions

		/// <summary>
		/// Splits the current format into the editable date portions and literal parts.
		/// </summary>
		private void CreatePortions()
		{
			// Free style has no parts to show, but the text box is refreshed so that it uses the
			// new format.
			if (this.editStyle == EditStyle.Free)
				this.SetTextBoxValues();

			// Remembers the position of the selected part so the same position can be selected
			// again in the rebuilt list.
			int selectedIndex = -1;
			if (this.actualPortion != null && this.portions != null)
			{
				for (int i = 0; i < this.portions.Length; i++)
				{
					if (this.actualPortion == this.portions[i])
					{
						selectedIndex = i;
						break;
					}
				}
			}

			ArrayList list = new ArrayList();
			string format = this.CurrentFormat;
			string current = "";
			string previous = "";
			int index = 0;
			bool inQuotes = false;
			bool isLiteral = false;
			// Walks the format one character at a time. Example: "dd/MM/yyyy" gives five parts:
			// "dd", "/", "MM", "/", "yyyy".
			if (format.Length > 0)
			{
				do
				{
					string c = format.Substring(index, 1);
					// A quote toggles quoted mode; opening a quote first closes any pending run,
					// so the quoted text starts a new literal part.
					if (c == "'")
					{
						inQuotes = !inQuotes;
						if (inQuotes && current.Length > 0)
						{
							list.Add(new DateProtion(isLiteral, current, this.maskedValidation, this.UseCompatibleTextRendering));
							current = "";
						}
					}
					else if (!inQuotes)
					{
						// A run of the same format character forms one part, such as "MMMM"; a
						// different character closes the pending run.
						if (this.IsFormatChar(c))
						{
							if (c == previous)
							{
								current += c;
							}
							else
							{
								if (current.Length > 0)
									list.Add(new DateProtion(isLiteral, current, this.maskedValidation, this.UseCompatibleTextRendering));
								current = c;
							}
							isLiteral = false;
						}
						else if (c == "/")
						{
							// Slash and colon always become parts of their own and close the
							// pending run.
							if (current.Length > 0)
								list.Add(new DateProtion(false, current, this.maskedValidation, this.UseCompatibleTextRendering));
							list.Add(new DateProtion(false, "/", this.maskedValidation, this.UseCompatibleTextRendering));
							current = "";
						}
						else if (c == ":")
						{
							if (current.Length > 0)
								list.Add(new DateProtion(false, current, this.maskedValidation, this.UseCompatibleTextRendering));
							list.Add(new DateProtion(false, ":", this.maskedValidation, this.UseCompatibleTextRendering));
							current = "";
						}
						else
						{
							// Consecutive non-format characters, such as spaces or commas, are
							// gathered into one literal part.
							if (isLiteral)
							{
								current += c;
							}
							else
							{
								if (current.Length > 0)
									list.Add(new DateProtion(false, current, this.maskedValidation, this.UseCompatibleTextRendering));
								current = c;
							}
							isLiteral = true;
						}
					}
					else
					{
						// Inside quotes every character is literal text, including format letters.
						current += c;
						isLiteral = true;
					}
					previous = c;
					index++;
				}
				while (index < format.Length);

				// Closes the last pending run after the loop.
				if (current.Length > 0)
					list.Add(new DateProtion(isLiteral, current, this.maskedValidation, this.UseCompatibleTextRendering));
			}

			this.portions = new DateProtion[list.Count];
			list.CopyTo(this.portions);

			if (selectedIndex != -1)
			{
				// The selection is restored by position. If the new list is shorter the index
				// throws, and nothing is selected. Assigning through ActualPortion also commits
				// the old part's buffer, because the old object is not in the new list.
				try
				{
					this.ActualPortion = this.portions[selectedIndex];
				}
				catch
				{
					this.ActualPortion = null;
				}
			}
			this.UpdateControl();
		}

		/// <summary>
		/// Indicates whether the character is a date or time format specifier.
		/// </summary>
		private bool IsFormatChar(string c)
		{
			// Only these characters start editable runs in CreatePortions. Any other character
			// goes to the literal branch there.
			if (c == "y")
				return true;
			if (c == "''")
				return true;
			if (c == "d")
				return true;
			if (c == "M")
				return true;
			if (c == "h")
				return true;
			if (c == "H")
				return true;
			if (c == "m")
				return true;
			if (c == "t")
				return true;
			return false;
		}

		protected override void OnDoubleClick(EventArgs e)
		{
			base.OnDoubleClick(e);
		}

		#endregion

		#region Date Range

		/// <summary>
		/// The minimum allowable date.
		/// </summary>
		[TypeConverter(typeof(DateTimeConverter))]
		[Description("The minimum allowable date")]
		[Category("Behavior")]
		[Editor(typeof(Janus.Windows.CalendarCombo.Design.DateTimeEditor), typeof(UITypeEditor))]
		public DateTime MinDate
		{
			get
			{
				// Both limits live in the drop-down calendar, so the popup and the combo always
				// share one range.
				return this.m_DropDownCalendar.MinimumDate;
			}
			set
			{
				this.m_DropDownCalendar.MinimumDate = value;
				// Pulls the current value into the new range at once.
				this.ValidateDateRange();
			}
		}

		/// <summary>
		/// The maximum allowable date.
		/// </summary>
		[Editor(typeof(Janus.Windows.CalendarCombo.Design.DateTimeEditor), typeof(UITypeEditor))]
		[TypeConverter(typeof(DateTimeConverter))]
		[Category("Behavior")]
		[Description("The maximum allowable date")]
		public DateTime MaxDate
		{
			get
			{
				return this.m_DropDownCalendar.MaximumDate;
			}
			set
			{
				this.m_DropDownCalendar.MaximumDate = value;
				this.ValidateDateRange();
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetMaxDate()
		{
			// The default maximum is the last day of year 9998: DateTime.MaxValue's date minus one
			// year.
			this.MaxDate = DateTime.MaxValue.Date.AddYears(-1);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeMaxDate()
		{
			return !this.MaxDate.Equals(DateTime.MaxValue.Date.AddYears(-1));
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeMinDate()
		{
			// The default minimum is 1 February 0001: DateTime.MinValue plus one month.
			return !this.MinDate.Equals(DateTime.MinValue.AddMonths(1));
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetMinDate()
		{
			this.MinDate = DateTime.MinValue.AddMonths(1);
		}

		/// <summary>
		/// Keeps the value between <see cref="MinDate"/> and <see cref="MaxDate"/>.
		/// </summary>
		private void ValidateDateRange()
		{
			// A non-null value is moved through the Value setter, which raises the change events;
			// a null control only has its stored date adjusted, without events.
			if (this.value < this.MinDate)
			{
				if (!this.IsNullDate)
				{
					this.Value = this.MinDate;
					return;
				}
				this.value = this.MinDate;
				return;
			}
			if (this.value > this.MaxDate)
			{
				if (!this.IsNullDate)
				{
					this.Value = this.MaxDate;
					return;
				}
				this.value = this.MaxDate;
			}
		}

		#endregion

		#region Active portion

		/// <summary>
		/// Gets or sets the date portion currently selected for editing.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public DatePortion ActiveDatePortion
		{
			get
			{
				// Reports the selected part's type as the public DatePortion, or None when nothing
				// is selected.
				if (this.ActualPortion != null)
					return CalendarHelper.ToDatePortion(this.ActualPortion.Type);
				return DatePortion.None;
			}
			set
			{
				if (value != this.ActiveDatePortion)
				{
					// The current part is committed before the selection moves.
					this.EndEdit();
					this.ActualPortion = this.FindPortion(value);
				}
			}
		}

		private DateProtion FindPortion(DatePortion portion)
		{
			// Returns the first part whose type matches. A request for Hour also accepts an Hour24
			// part, so 24-hour formats are found too.
			if (portion == DatePortion.None)
				return null;

			if (this.portions != null)
			{
				PortionType type = CalendarHelper.ToPortionType(portion);
				foreach (DateProtion d in this.portions)
				{
					if (type == d.Type)
						return d;
					if (portion == DatePortion.Hour && d.Type == PortionType.Hour24)
						return d;
				}
			}
			return null;
		}

		private DateProtion ActualPortion
		{
			get
			{
				return this.actualPortion;
			}
			set
			{
				// Leaving a part in OnChange mode commits its buffer into Value. The field is
				// cleared before that assignment, so SetValue's clear-and-restore step finds no
				// selection and does not commit the same part again.
				if (value != this.actualPortion)
				{
					if (this.actualPortion != null)
					{
						if (this.maskedValidation == MaskedValidation.OnChange)
						{
							DateTime edited = this.actualPortion.EndEdit(this.value);
							this.actualPortion.Selected = false;
							this.actualPortion = null;
							this.Value = edited;
						}
						else
						{
							this.actualPortion.Selected = false;
							this.actualPortion = null;
						}
					}

					// Literal parts cannot be selected, and nothing is selected while a shown
					// check box is unchecked.
					if (value != null && !value.IsSelectable || this.showCheckBox && !this.isChecked)
						this.actualPortion = null;
					else
						this.actualPortion = value;

					if (this.actualPortion != null)
					{
						// The newly selected part loads its edit buffer from the current value
						// before it is marked selected.
						this.actualPortion.ResetEdit(this.value);
						this.actualPortion.Selected = true;
					}
					this.UpdateControl();
				}
			}
		}

		#endregion

		#region Keyboard

		protected override bool IsInputKey(Keys keyData)
		{
			// Arrow keys and Delete go to OnKeyDown as input unless the calendar is open; then
			// ProcessDialogKey forwards them to the calendar.
			switch (keyData)
			{
				case Keys.Left:
				case Keys.Up:
				case Keys.Right:
				case Keys.Down:
				case Keys.Delete:
					return !droppedDown;
				default:
					return false;
			}
		}

		protected override bool IsInputChar(char charCode)
		{
			// Letters and digits are typed into the selected part instead of being treated as
			// mnemonics.
			if (char.IsLetterOrDigit(charCode))
			{
				return true;
			}

			return base.IsInputChar(charCode);
		}

		protected override void OnKeyDown(KeyEventArgs e)
		{
			base.OnKeyDown(e);

			// Keys act only on a selected part, and not while the event is only forwarded from the
			// text box.
			if (e.Handled || this.actualPortion == null || this.isEditing)
				return;

			switch (e.KeyCode)
			{
				case Keys.Delete:
					// Delete clears the date only on a Nullable control that is not read-only.
					if (ReadOnly || !isNullable)
						break;
					this.IsNullDate = true;
					break;
				case Keys.Up:
					if (this.readOnly)
						return;
					// Up or Down on a null control only restores today's date; it takes no step.
					if (this.isNullDate)
					{
						this.IsNullDate = false;
						this.Value = DateTime.Today;
						return;
					}
					// Steps the selected part by its increment, limited by MaxDate.
					this.Value = this.actualPortion.Increment(this.value, increments, MaxDate);
					break;
				case Keys.Down:
					if (ReadOnly)
						break;
					if (this.isNullDate)
					{
						this.IsNullDate = false;
						this.Value = DateTime.Today;
						return;
					}
					this.Value = this.actualPortion.Decrement(this.value, increments, MinDate);
					break;
				// Left and Right swap meaning in right-to-left layout so they follow the visual
				// order.
				case Keys.Left:
					if (this.RightToLeft == RightToLeft.No)
						SelectPreviousPortion();
					else
						SelectNextPortion();
					break;
				case Keys.Right:
					if (this.RightToLeft == RightToLeft.No)
						SelectNextPortion();
					else
						SelectPreviousPortion();
					break;
			}
		}

		protected override void OnKeyPress(KeyPressEventArgs e)
		{
			base.OnKeyPress(e);
			if (ReadOnly) return;

			if (e.Handled || this.isEditing)
				return;

			// Space toggles a shown check box, and the switch below then ends the handling without
			// moving the selection.
			if (this.ShowCheckBox)
			{
				char c = e.KeyChar;
				if (c.Equals(' '))
				{
					this.Checked = !this.Checked;
				}
			}

			// Separators typed as in ordinary date text just move to the next part.
			switch (e.KeyChar)
			{
				case ' ':
					if (this.showCheckBox)
						return;
					this.SelectNextPortion();
					return;
				case ',':
				case '-':
				case '.':
				case '/':
				case ':':
					this.SelectNextPortion();
					return;
			}
			if (this.actualPortion != null)
			{
				// While null in OnChange mode, typed keys edit a buffer based on today's date. The
				// first accepted key makes the control non-null, starting from today.
				if (this.isNullDate && this.MaskedValidation == MaskedValidation.OnChange)
				{
					if (this.actualPortion.InsertKey(e.KeyChar, DateTime.Today) && this.MaskedValidation == MaskedValidation.OnChange)
					{
						if (this.IsNullDate)
							this.value = DateTime.Today;
						this.IsNullDate = false;
						this.Invalidate();
					}
					// A completed part moves on to the next one. At the last part in OnChange mode
					// the selection is cleared and set again, which commits the buffer and reloads
					// it.
					if (!this.isNullDate && this.actualPortion != null && this.actualPortion.IsComplete)
					{
						if (this.actualPortion != this.GetLastPortion())
						{
							this.SelectNextPortion();
							return;
						}

						if (this.MaskedValidation == MaskedValidation.OnChange)
						{
							this.ActualPortion = null;
							this.ActualPortion = this.GetLastPortion();
							return;
						}
					}
				}
				else
				{
					// Outside the null case, keys edit the buffer starting from the current value,
					// and completion is handled the same way.
					if (this.actualPortion != null && this.actualPortion.InsertKey(e.KeyChar, this.value))
					{
						this.Invalidate();
					}
					if (this.actualPortion != null && this.actualPortion.IsComplete)
					{
						if (this.actualPortion != this.GetLastPortion())
						{
							this.SelectNextPortion();
							return;
						}
						if (this.MaskedValidation == MaskedValidation.OnChange)
						{
							this.ActualPortion = null;
							this.ActualPortion = this.GetLastPortion();
						}
					}
				}
			}
		}

		#endregion

		#region Mouse Overrides

		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);

			if (this.isEditing)
				return;

			// Hot tracking is dropped and focus is taken, into the text box when there is one.
			this.HotButton = null;
			if (this.edit != null)
				CalendarHelper.FocusTemporarily(this.edit);
			else
				CalendarHelper.FocusTemporarily(this);

			// If the control could not take focus, the click is ignored.
			if (!this.ContainsFocus)
				return;

			if (e.Button == MouseButtons.Left)
			{
				// A click on a button triggers it; a read-only control skips the buttons. Other
				// clicks inside the border select the part under the cursor.
				if (this.ReadOnly || !this.SelectButtonAt(e.X, e.Y))
				{
					Rectangle r = this.ClientRectangle;

					r.Inflate(-borderPaintedWidth, -borderPaintedWidth);
					if (r.Contains(e.X, e.Y))
					{
						this.ActualPortion = this.GetPortionAt(e.X, e.Y);
					}
				}
			}
		}

		/// <summary>
		/// The button currently pressed with the mouse.
		/// </summary>
		private NonClientButton PressedButton
		{
			get
			{
				return this.pressedButton;
			}
			set
			{
				// Releasing the old button and pressing the new one both go through SetPressed,
				// then the action for the new state runs.
				if (this.pressedButton != value)
				{
					if (this.pressedButton != null)
						this.pressedButton.SetPressed(false);
					this.pressedButton = value;
					if (this.pressedButton != null)
						this.pressedButton.SetPressed(true);
					this.HandlePressedButton();
				}
			}
		}

		private void HandlePressedButton()
		{
			if (this.Enabled)
			{
				// The drop-down opens only while the calendar allows drawing.
				if (this.pressedButton == this.dropDownButton)
				{
					if (this.CanDraw)
					{
						this.OpenDropDown();
						return;
					}
				}
				else
				{
					if (this.pressedButton == this.checkBoxButton)
					{
						this.ToggleChecked();
						return;
					}
					if (this.pressedButton != null)
					{
						this.SpinButton(this.pressedButton);
						return;
					}
					// Reached when the pressed button becomes null, as on mouse up: stops the
					// repeat timer.
					this.timerClickOnScrollBar.Enabled = false;
				}
			}
		}

		private void ToggleChecked()
		{
			this.Checked = !this.Checked;
		}

		private void OpenDropDown()
		{
			this.ShowDropDownCalendar(true);
		}

		/// <summary>
		/// Increments or decrements the selected portion and starts the repeat timer.
		/// </summary>
		private void SpinButton(NonClientButton button)
		{
			if (this.actualPortion != null)
			{
				// A spin click on a null control only restores today's date, without a step.
				if (this.isNullDate)
				{
					this.IsNullDate = false;
					this.Value = DateTime.Today;
				}
				else if (button == this.upButton)
				{
					this.Value = this.actualPortion.Increment(this.value, this.increments, this.MaxDate);
				}
				else
				{
					this.Value = this.actualPortion.Decrement(this.value, this.increments, this.MinDate);
				}
				// The first repeat waits 300 ms; later ticks use 150 ms.
				this.timerClickOnScrollBar.Interval = 300;
				this.timerClickOnScrollBar.Enabled = true;
			}
		}

		private bool SelectButtonAt(int x, int y)
		{
			// The first area containing the point wins, in the order drop-down, up, down, check
			// box.
			NonClientButton button = this.GetButtonAt(x, y);
			this.PressedButton = button;
			return button != null;
		}

		private NonClientButton GetButtonAt(int x, int y)
		{
			if (this.dropDownButton.Contains(x, y))
			{
				return this.dropDownButton;
			}
			if (this.upButton.Contains(x, y))
			{
				return this.upButton;
			}
			if (this.downButton.Contains(x, y))
			{
				return this.downButton;
			}
			if (this.checkBoxButton.Contains(x, y))
			{
				return this.checkBoxButton;
			}
			return null;
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);
			// Mouse up releases the pressed button and so stops any spin repeat.
			if (!this.isEditing)
				this.PressedButton = null;
		}

		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			if (this.isEditing)
				return;

			// While held, the button shows as pressed only while the cursor stays over it.
			if (this.pressedButton != null)
				this.pressedButton.SetPressed(this.pressedButton.Contains(e.X, e.Y));

			// Hot tracking is updated only while no mouse button is down.
			if (e.Button == MouseButtons.None)
			{
				this.HotButton = this.GetButtonAt(e.X, e.Y);
			}
		}

		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			this.IsActivated = true;
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			base.OnMouseLeave(e);
			this.HotButton = null;
			// Leaving into the child text box still fires MouseLeave, so hover ends only when the
			// cursor is really outside the client area.
			if (!this.ClientRectangle.Contains(this.PointToClient(Cursor.Position)))
				this.IsActivated = false;
		}

		/// <summary>
		/// The button under the mouse cursor.
		/// </summary>
		private NonClientButton HotButton
		{
			get
			{
				return this.hotButton;
			}
			set
			{
				if (this.hotButton != value)
				{
					if (this.hotButton != null)
						this.hotButton.SetHot(false);
					this.hotButton = value;
					if (this.hotButton != null)
						this.hotButton.SetHot(true);
				}
			}
		}

		#endregion

		#region Portion navigation

		/// <summary>
		/// A click on a literal selects the next selectable part after it, and a click that hits no
		/// selectable part selects the last one. Example: clicking the "/" after "dd" in
		/// "dd/MM/yyyy" selects "MM".
		/// </summary>
		private DateProtion GetPortionAt(int x, int y)
		{
			bool usingNext = false;

			foreach (DateProtion d in this.portions)
			{
				if (usingNext && d.IsSelectable)
					return d;

				if (d.DrawingRectangle.Contains(x, y))
				{
					if (d.IsSelectable)
						return d;
					usingNext = true;
				}
			}
			return this.GetLastPortion();
		}

		/// <summary>
		/// Selects the first selectable portion.
		/// </summary>
		private void SelectFirstPortion()
		{
			if (portions != null)
			{
				foreach (DateProtion d in portions)
				{
					if (d.IsSelectable)
					{
						this.ActualPortion = d;
						return;
					}
				}
			}
		}

		/// <summary>
		/// Selects the next portion
		/// </summary>
		private void SelectNextPortion()
		{
			// Wraps around: after the last part, or with nothing selected, the first selectable
			// part is chosen.
			if (portions != null)
			{
				bool selNext = false;
				foreach (DateProtion d in portions)
				{
					if (d.IsSelectable && selNext)
					{
						this.ActualPortion = d;
						return;
					}
					if (d == this.actualPortion)
					{
						selNext = true;
					}
				}
			}
			this.SelectFirstPortion();
		}

		/// <summary>
		/// Selects the previous portion
		/// </summary>
		private void SelectPreviousPortion()
		{
			// Mirror of SelectNextPortion: wraps to the last selectable part.
			if (portions != null)
			{
				bool selPrevious = false;
				for (int i = portions.Length - 1; i >= 0; i--)
				{
					DateProtion d = portions[i];
					if (d.IsSelectable && selPrevious)
					{
						this.ActualPortion = d;
						return;
					}
					if (d == this.actualPortion)
					{
						selPrevious = true;
					}
				}
			}
			this.SelectLastPortion();
		}

		/// <summary>
		/// Selects the last selectable portion.
		/// </summary>
		private void SelectLastPortion()
		{
			if (portions != null)
			{
				for (int i = portions.Length - 1; i >= 0; i--)
				{
					DateProtion d = portions[i];
					if (d.IsSelectable)
					{
						this.ActualPortion = d;
						return;
					}
				}
			}
		}

		/// <summary>
		/// Used by OnKeyPress to tell when typing has reached the final part.
		/// </summary>
		private DateProtion GetLastPortion()
		{
			if (portions != null)
			{
				for (int i = portions.Length - 1; i >= 0; i--)
				{
					DateProtion d = portions[i];
					if (d.IsSelectable)
					{
						return d;
					}
				}
			}
			return null;
		}

		private DateProtion GetFirstPortion()
		{
			if (this.portions != null)
			{
				for (int i = 0; i < this.portions.Length; i++)
				{
					DateProtion d = this.portions[i];
					if (d.IsSelectable)
					{
						return d;
					}
				}
			}
			return null;
		}

		#endregion

		#region Focus

		protected override void OnGotFocus(EventArgs e)
		{
			base.OnGotFocus(e);
			// Focus is passed on to the text box; the gotFocus flag stops editGotFocus from
			// calling this method again.
			if (this.edit != null)
			{
				this.gotFocus = true;
				CalendarHelper.FocusTemporarily(this.edit);
				this.gotFocus = false;
				if (this.actAsRibbonEditControl)
				{
					this.edit.BackColor = this.BoxBackColor;
				}
			}
			this.Invalidate();
		}

		protected override void OnLostFocus(EventArgs e)
		{
			// Commits pending input before the base raises LostFocus, so handlers see the final
			// value.
			this.EndEdit();
			base.OnLostFocus(e);

			// Reset the pressed button
			this.PressedButton = null;

			// An open calendar is closed with cancel set, so losing focus does not take the
			// calendar's date.
			if (droppedDown)
			{
				if (this.m_DropDownCalendar.DropDownPopup != null && this.m_DropDownCalendar.DropDownPopup.IsShowing)
					this.m_DropDownCalendar.DropDownPopup.Close(true);

				this.m_DropDownCalendar.HideDropDown(true);
			}

			if (this.actAsRibbonEditControl && this.edit != null)
				this.edit.BackColor = this.BoxBackColor;

			this.Invalidate();
		}

		protected override void OnEnter(EventArgs e)
		{
			base.OnEnter(e);
			// Tabbing in selects the first editable part.
			this.SelectFirstPortion();
		}

		protected override void OnLeave(EventArgs e)
		{
			base.OnLeave(e);
			// Update the value of the control
			if (this.EditStyle == EditStyle.Masked)
			{
				// OnLeave validation parses the whole text now and clears the selection.
				if (this.MaskedValidation == MaskedValidation.OnLeave)
				{
					this.SetValueFromText();
					this.ActualPortion = null;
				}
				else
				{
					// Clearing the selection commits the part; reading and writing back
					// BindableValue and Value runs the getters' EndEdit and the setters' null and
					// range handling once more.
					this.ActualPortion = null;
					this.BindableValue = this.BindableValue;
					this.Value = this.Value;
				}
			}
			else
			{
				// Free style commits the text box and then rewrites it in the current format.
				this.SetValueFromEditText();
				this.SetTextBoxValues();
			}
		}

		#endregion

		#region Properties

		private BorderStyle GetBorderStyle()
		{
			// A stored None with HoverMode None still gets an effective border: sunken light for
			// Standard, flat for the other styles. Styled visual styles always use Flat.
			if (this.borderStyle == BorderStyle.None)
			{
				if (this.hoverMode == HoverMode.None)
				{
					if (this.VisualStyle == VisualStyle.Standard)
						return BorderStyle.SunkenLight3D;
					return BorderStyle.Flat;
				}
				return borderStyle;
			}
			// According to the VisualStyle
			if (this.Office2007StyleDropDownButton)
				return BorderStyle.Flat;
			return this.BorderStyle;
		}

		/// <summary>
		/// Specifies the effect of the control when the mouse hovers over it.
		/// </summary>
		[DefaultValue(HoverMode.None)]
		[Description("Specifies the effect of the control when the mouse hovers over it")]
		[Category("Appearance")]
		public HoverMode HoverMode
		{
			get
			{
				return this.hoverMode;
			}
			set
			{
				if (this.hoverMode != value)
				{
					this.hoverMode = value;
					this.UpdateControl();
				}
			}
		}

		/// <summary>
		/// The border style of the control.
		/// </summary>
		[Category("Appearance")]
		[DefaultValue(BorderStyle.SunkenLight3D)]
		[Description("The CalendarCombo´s border style.")]
		public BorderStyle BorderStyle
		{
			get
			{
				return this.borderStyle;
			}
			set
			{
				if (!Enum.IsDefined(typeof(BorderStyle), value))
					throw new InvalidEnumArgumentException();

				if (this.borderStyle != value)
				{
					this.borderStyle = value;
					this.UpdateControl();
				}
			}
		}

		private void SetBorderPaintedWidth()
		{
			// 0 for no border, 1 for the thin Windows 7 theme border, 2 for everything else.
			if (GetBorderStyle() == BorderStyle.None)
			{
				this.borderPaintedWidth = 0;
				return;
			}
			if (this.Windows7ThemePrevailsArea(ThemedArea.Border))
			{
				this.borderPaintedWidth = 1;
				return;
			}
			this.borderPaintedWidth = 2;
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[DefaultValue(true)]
		[Browsable(true)]
		[Description("Indicates whether the height of the control automatically adjusts when the font assigned to the control is changed.")]
		public override bool AutoSize
		{
			get
			{
				// AutoSize is stored as autoHeight and only affects the height computed in
				// UpdateRectAndHeight.
				return this.autoHeight;
			}
			set
			{
				if (this.autoHeight != value)
				{
					this.autoHeight = value;
					this.UpdateControl();
				}
			}
		}

		/// <summary>
		/// Indicates whether the drop-down button is visible.
		/// </summary>
		[DefaultValue(true)]
		[Category("Appearance")]
		[Description("Indicates whether the drop-down button is showed.")]
		public bool ShowDropDown
		{
			get
			{
				return this.showDropDown;
			}
			set
			{
				if (this.showDropDown != value)
				{
					this.showDropDown = value;
					this.UpdateControl();
				}
			}
		}

		/// <summary>
		/// Indicates whether an up-down control is used to adjust the date-time value.
		/// </summary>
		[Category("Appearance")]
		[Description("Indicates whether an up-down control is used to adjust the date-time value.")]
		[DefaultValue(false)]
		public bool ShowUpDown
		{
			get
			{
				return this.showUpDown;
			}
			set
			{
				if (this.showUpDown != value)
				{
					this.showUpDown = value;
					this.UpdateControl();
				}
			}
		}

		/// <summary>
		/// Sets the site of the control.
		/// </summary>
		public override ISite Site
		{
			get
			{
				return base.Site;
			}
			set
			{
				base.Site = value;
				// In the designer, a newly sited control gets the selected component style from
				// the design helper.
				if (this.DesignMode)
				{
					Janus.Windows.CalendarCombo.Design.DesignHelper.SetSelectedComponentStyle();
				}
			}
		}

		protected override void OnRightToLeftChanged(EventArgs e)
		{
			base.OnRightToLeftChanged(e);
			this.UpdateControl();
		}

		/// <summary>
		/// FlatBorderColor
		/// </summary>
		[Description("The color of the border of the headers and the control when it´s border is Flat.")]
		[Category("Appearance")]
		public Color FlatBorderColor
		{
			get
			{
				// An empty stored colour follows the scheme's dark control colour or
				// SystemColors.ControlDark.
				if (this.flatBorderColor.IsEmpty)
				{
					if (this.ThemedComboColors != null)
					{
						return this.ThemedComboColors.ControlDarkColor;
					}
					return SystemColors.ControlDark;
				}
				return this.flatBorderColor;
			}
			set
			{
				if (value != this.flatBorderColor)
				{
					this.flatBorderColor = value;
					// The cached pen still holds the old colour, so it is released and rebuilt on
					// next use.
					this.ReleaseFlatBorderPen();
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Hide the FlatBorderColor property
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetFlatBorderColor()
		{
			this.FlatBorderColor = Color.Empty;
		}

		/// <summary>
		/// Hide the FlatBorderColor property
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeFlatBorderColor()
		{
			return !this.flatBorderColor.IsEmpty;
		}

		private Pen FlatBorderPen
		{
			get
			{
				// Cached until the next paint ends or the flat border colour changes.
				if (this.flatBorderPen == null)
				{
					this.flatBorderPen = new Pen(this.FlatBorderColor);
				}
				return this.flatBorderPen;
			}
		}

		private void ReleaseFlatBorderPen()
		{
			if (this.flatBorderPen != null)
			{
				this.flatBorderPen.Dispose();
				this.flatBorderPen = null;
			}
		}

		/// <summary>
		/// Represents the style used to draw the buttons in the CalendarCombo and drop-down Calendar controls.
		/// </summary>
		[Description("Represents the style used to draw the buttons in the CalendarCombo and drop-down Calendar controls.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Appearance")]
		public ControlStyle ButtonsStyle
		{
			get
			{
				return this.buttonsStyle;
			}
		}

		/// <summary>
		/// Specifies which parts of the control are drawn using Windows XP Visual Styles.
		/// </summary>
		[Description("Specifies which parts of the CalendarCombo will be drawn using Windows XP Visual Styles.")]
		[Category("Appearance")]
		[TypeConverter(typeof(FlagsEnumConverter))]
		[Editor(typeof(FlagsEnumEditor), typeof(UITypeEditor))]
		public ThemedArea ThemedAreas
		{
			get
			{
				// A colour scheme overrides the stored flags completely: all areas when the scheme
				// uses themes, none otherwise.
				if (this.ThemedComboColors != null)
				{
					if (this.ThemedComboColors.UseThemes)
						return ThemedArea.All;
					return ThemedArea.None;
				}
				return this.themedAreas;
			}
			set
			{
				if (this.themedAreas != value)
				{
					this.themedAreas = value;
					// The popup calendar is told whether its own area is themed.
					this.m_DropDownCalendar.SetThemedAreas(this.VisualThemePrevailsArea(ThemedArea.DropDownCalendar));
					this.UpdateControl();
				}
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeThemedAreas()
		{
			return (this.themedAreas != ThemedArea.All);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetThemedAreas()
		{
			this.ThemedAreas = ThemedArea.All;
		}

		internal bool VisualThemePrevailsArea(ThemedArea region)
		{
			// Office and VS2010 styles always count as themed. Otherwise themes must be active and
			// the area's flag set in ThemedAreas.
			if (this.Themed)
				return true;
			if (this.VisualStyle == VisualStyle.VS2010)
				return true;
			if (!this.useThemes)
				return false;
			return ((ThemedAreas & region) != 0);
		}

		/// <summary>
		/// Use <b>Checked</b> property to indicate whether the <b>Value</b> property has been touched.
		/// <b>Checked</b> property is similar to the CheckBox property in the DateTimePicker
		/// </summary>
		[Category("Behavior")]
		[DefaultValue(true)]
		[Description("Indicates whether the Value property has been set with a valid date-time value and the displayed value is able to be updated.")]
		[Bindable(true)]
		public bool Checked
		{
			get
			{
				return this.isChecked;
			}
			set
			{
				if (this.isChecked != value)
				{
					this.isChecked = value;
					// Checking selects the first part and unchecking clears the selection, which
					// commits the part being edited.
					this.isChecking = false;
					if (value)
						this.SelectFirstPortion();
					else
						this.ActualPortion = null;
					this.isChecking = true;
					this.Invalidate();
					this.OnCheckedChanged(EventArgs.Empty);
				}
			}
		}

		/// <summary>
		/// Event fired when the <see cref="Checked"/> property changes
		/// </summary>
		[Description("Event fired when the Checked property changes")]
		public event EventHandler CheckedChanged;

		/// <summary>
		/// Raises the <see cref="CheckedChanged"/> event.
		/// </summary>
		/// <param name="e">A <see cref="EventArgs"/> that contains the event data.</param>
		protected virtual void OnCheckedChanged(EventArgs e)
		{
			// Raised after the selection and repaint have been updated.
			if (this.CheckedChanged != null)
				this.CheckedChanged(this, e);
		}

		/// <summary>
		/// Indicates whether a check box is displayed to the left of the selected date.
		/// </summary>
		[DefaultValue(false)]
		[Category("Appearance")]
		[Description("Indicates whether a check box is displayed to the left of the selected date.")]
		public bool ShowCheckBox
		{
			get
			{
				return this.showCheckBox;
			}
			set
			{
				if (this.showCheckBox != value)
				{
					this.showCheckBox = value;
					this.UpdateControl();
				}
			}
		}

		/// <summary>
		/// Indicates whether the control can accept null values.
		/// </summary>
		[DefaultValue(false)]
		[Description("Indicates whether the CalendarCombo control can accept null values.")]
		[Category("Behavior")]
		public bool Nullable
		{
			get
			{
				return this.isNullable;
			}
			set
			{
				if (value != this.isNullable)
				{
					this.isNullable = value;
					// The popup calendar is told so its null handling matches.
					this.m_DropDownCalendar.SetNullability(value);
				}
			}
		}

		[Category("Appearance")]
		[Description("Spcefies the number of columns for the DropDownCalendar")]
		[DefaultValue(1)]
		public int DropDownColumns
		{
			get
			{
				return this.dropDownColumns;
			}
			set
			{
				// Negative counts throw; zero is accepted and passed on to the calendar's
				// ShowDropDown.
				if (value < 0)
					throw new InvalidOperationException();
				this.dropDownColumns = value;
			}
		}

		[Description("Spcefies the number of rows for the DropDownCalendar")]
		[Category("Appearance")]
		[DefaultValue(1)]
		public int DropDownRows
		{
			get
			{
				return this.dropDownRows;
			}
			set
			{
				if (value < 0)
					throw new InvalidOperationException();
				this.dropDownRows = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DefaultValue("")]
		[Browsable(false)]
		public override string Text
		{
			get
			{
				// The text box content wins when there is a box; otherwise null shows as empty and
				// a date is formatted with CurrentFormat.
				if (edit != null)
					return edit.Text;
				else if (this.isNullDate)
					return "";

				return this.value.ToString(CurrentFormat, Application.CurrentCulture.DateTimeFormat);
			}
			set
			{
				// Empty text sets null. Other text is parsed exactly with CurrentFormat, then
				// loosely; a failure of the loose parse is not caught here.
				if (value == "")
				{
					this.IsNullDate = true;
				}
				else
				{
					try
					{
						this.BindableValue = DateTime.ParseExact(value, this.CurrentFormat, Application.CurrentCulture.DateTimeFormat);
					}
					catch
					{
						this.BindableValue = DateTime.Parse(value);
					}
				}
			}
		}

		#endregion

		#region Events

		/// <summary>
		/// Event fired when the <see cref="BindableValue"/> property changes
		/// </summary>
		[Description("Event fired when the BindableValue property changes")]
		public event EventHandler BindableValueChanged;

		/// <summary>
		/// Raises the <see cref="BindableValueChanged"/> event.
		/// </summary>
		/// <param name="e">A <see cref="EventArgs"/> that contains the event data.</param>
		protected virtual void OnBindableValueChanged(EventArgs e)
		{
			// Raised for every SetValue call and for every change of the null state.
			if (this.BindableValueChanged != null)
				this.BindableValueChanged(this, e);
		}

		/// <summary>
		/// Event fired when the Text in the control changes and before setting the value
		/// </summary>
		[Description("Event fired when the Text in the control changes and before setting the value")]
		public event ParseEventHandler Parse
		{
			add
			{
				// Stored in the Events handler list under the EventParse key.
				this.Events.AddHandler(EventParse, value);
			}
			remove
			{
				this.Events.RemoveHandler(EventParse, value);
			}
		}

		/// <summary>
		/// Raises the <see cref="Parse"/> event.
		/// </summary>
		/// <param name="e">A <see cref="ParseEventArgs"/> that contains the event data.</param>
		protected virtual void OnParse(ParseEventArgs e)
		{
			// Raised by SetValueFromEditText before it commits; handlers see the proposed date and
			// null flag.
			ParseEventHandler handler = this.Events[EventParse] as ParseEventHandler;
			if (handler != null)
			{
				handler(this, e);
			}
		}

		/// <summary>
		/// Event fired when the Today button is clicked.
		/// </summary>
		[Description("Event fired when the TodayButton is clicked.")]
		public event EventHandler TodayButtonClick;

		/// <summary>
		/// Raises the <see cref="TodayButtonClick"/> event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> that contains the event data.</param>
		protected virtual void OnTodayButtonClick(EventArgs e)
		{
			if (this.TodayButtonClick != null)
				this.TodayButtonClick(this, e);
		}

		/// <summary>
		/// Event fired when the <see cref="ReadOnly"/> property has changed.
		/// </summary>
		[Description("Event fired when the ReadOnly property has changed.")]
		public event EventHandler ReadOnlyChanged;

		/// <summary>
		/// Raises the <see cref="ReadOnlyChanged"/> event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> that contains the event data.</param>
		protected virtual void OnReadOnlyChanged(EventArgs e)
		{
			if (this.ReadOnlyChanged != null)
				this.ReadOnlyChanged(this, e);
		}

		/// <summary>
		/// Event fired when the None button is clicked.
		/// </summary>
		[Description("Event fired when the NoneButton is clicked.")]
		public event EventHandler NoneButtonClick;

		/// <summary>
		/// Raises the <see cref="NoneButtonClick"/> event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> that contains the event data.</param>
		protected virtual void OnNoneButtonClick(EventArgs e)
		{
			if (this.NoneButtonClick != null)
				this.NoneButtonClick(this, e);
		}

		/// <summary>
		/// Event fired when the <see cref="Value"/> property changes
		/// </summary>
		[Description("Event fired when the Value property changes")]
		public event EventHandler ValueChanged;

		/// <summary>
		/// Raises the <see cref="ValueChanged"/> event.
		/// </summary>
		/// <param name="e">A <see cref="EventArgs"/> that contains the event data.</param>
		protected virtual void OnValueChanged(EventArgs e)
		{
			if (this.ValueChanged != null)
				this.ValueChanged(this, e);
		}

		/// <summary>
		/// Reacts to the change of the system colors.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> that contains the event data.</param>
		protected override void OnSystemColorsChanged(EventArgs e)
		{
			base.OnSystemColorsChanged(e);
			this.HandleSystemColorsChanged();
		}

		private void HandleSystemColorsChanged()
		{
			// The calendar refreshes its disabled text colours and the shared button style
			// rebuilds its resources.
			this.DropDownCalendar.UpdateDisabledText();
			this.buttonsStyle.StyleChanged();
		}

		/// <summary>
		/// Shows the drop-down calendar.
		/// </summary>
		/// <param name="select">Indicates whether the calendar receives the selection.</param>
		private void ShowDropDownCalendar(bool select)
		{
			// A hidden control never opens the calendar.
			if (!this.Visible)
				return;

			Rectangle r = this.ClientRectangle;
			// The calendar is positioned from the control's client area in screen coordinates.
			r.Location = this.PointToScreen(r.Location);

			// A real date is selected in the calendar; failures while assigning it are ignored. A
			// null control selects today and lets the calendar show its null state.
			if (this.BindableValue != DBNull.Value
				&& CalendarHelper.Compare(this.BindableValue, this.NullValue, null, Application.CurrentCulture) != 0)
			{
				try
				{
					this.m_DropDownCalendar.ControlNullability(false);
					m_DropDownCalendar.SelectionStart = this.Value;
				}
				catch { }
			}
			else
			{
				m_DropDownCalendar.SelectionStart = DateTime.Today;
				m_DropDownCalendar.ControlNullability(true);
			}

			// Set to the actual date
			if (!this.IsNullDate)
				m_DropDownCalendar.FirstMonth = this.Value;
			else
				m_DropDownCalendar.FirstMonth = DateTime.Today;

			// DroppingDown can cancel before any state changes.
			CancelEventArgs e2 = new CancelEventArgs();
			this.OnDroppingDown(e2);
			if (e2.Cancel)
				return;

			// The state is set and DropDown raised before the popup is shown.
			this.droppedDown = true;
			this.OnDropDown(EventArgs.Empty);

			this.m_DropDownCalendar.ShowDropDown(r, this, this.dropDownColumns, this.dropDownRows);

			// The select argument decides whether the calendar is activated as well.
			CalendarHelper.Activate(this.m_DropDownCalendar, select);
		}

		internal void HandleTodayButtonClick()
		{
			this.OnTodayButtonClick(EventArgs.Empty);
		}

		internal void HandleNoneButtonClick()
		{
			this.OnNoneButtonClick(EventArgs.Empty);
		}

		/// <summary>
		/// Event fired when the drop-down calendar is shown.
		/// </summary>
		[Description("Event fired when the drop-down Calendar is shown.")]
		public event EventHandler DropDown;

		/// <summary>
		/// Raises the <see cref="DropDown"/> event.
		/// </summary>
		/// <param name="e">A <see cref="EventArgs"/> that contains the event data.</param>
		protected virtual void OnDropDown(EventArgs e)
		{
			if (this.DropDown != null)
				this.DropDown(this, e);
		}

		/// <summary>
		/// Event fired when the drop-down calendar is about to be displayed.
		/// </summary>
		[Description("Event fired when the DropDownCalendar is about to be displayed.")]
		public event CancelEventHandler DroppingDown
		{
			add { this.Events.AddHandler(EventDroppingDown, value); }
			remove { this.Events.RemoveHandler(EventDroppingDown, value); }
		}

		/// <summary>
		/// Raises the <see cref="DroppingDown"/> event.
		/// </summary>
		/// <param name="e">A <see cref="CancelEventArgs"/> that contains the event data.</param>
		protected virtual void OnDroppingDown(CancelEventArgs e)
		{
			CancelEventHandler handler = this.Events[EventDroppingDown] as CancelEventHandler;
			if (handler != null)
			{
				handler(this, e);
			}
		}

		void IDropDownOwner.OnDropListHide(bool cancel)
		{
			this.HideDropDownCalendar(cancel);
		}

		/// <summary>
		/// Event fired when the drop-down calendar is dismissed and disappears.
		/// </summary>
		[Description("Event fired when the drop-down calendar is dismissed and disappears.")]
		public event EventHandler CloseUp
		{
			add { this.Events.AddHandler(EventCloseUp, value); }
			remove { this.Events.RemoveHandler(EventCloseUp, value); }
		}

		/// <summary>
		/// Raises the <see cref="CloseUp"/> event.
		/// </summary>
		/// <param name="e">A <see cref="EventArgs"/> that contains the event data.</param>
		protected virtual void OnCloseUp(EventArgs e)
		{
			EventHandler handler = this.Events[EventCloseUp] as EventHandler;
			if (handler != null)
			{
				handler(this, e);
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the control displays its drop-down calendar.
		/// </summary>
		[Browsable(false)]
		[DefaultValue(false)]
		public bool DroppedDown
		{
			get { return this.droppedDown; }
			set
			{
				// Setting true opens and setting false closes with cancel, so the calendar's date
				// is discarded.
				if (this.droppedDown != value)
				{
					this.droppedDown = value;
					if (this.dropDownButton != null)
						this.dropDownButton.SetPressed(value);
					if (value)
					{
						this.ShowDropDownCalendar(true);
					}
					else
					{
						this.HideDropDownCalendar(true);
					}
				}
			}
		}

		/// <summary>
		/// Hides the drop-down calendar and performs the close up actions.
		/// </summary>
		/// <param name="cancel">Indicates whether the date chosen in the calendar is discarded.</param>
		private void HideDropDownCalendar(bool cancel)
		{
			// The calendar is closed first, then the state and the pressed button are reset.
			if (m_DropDownCalendar != null)
				m_DropDownCalendar.HideDropDown(cancel);

			if (DroppedDown)
			{
				this.droppedDown = false;
				if (this.dropDownButton != null)
					this.dropDownButton.SetPressed(false);
			}

			// Clear the pressed button
			this.PressedButton = null;
			// Without cancel, the calendar's choice is taken: its null flag first, then its date.
			if (!cancel)
			{
				int hours = 0;
				int minutes = 0;
				int seconds = 0;
				bool wasNull = this.IsNullDate;
				if (this.IsNullDate != this.m_DropDownCalendar.TodayIsNull)
				{
					this.IsNullDate = this.m_DropDownCalendar.TodayIsNull;
				}
				if (!this.isNullDate)
				{
					// The time of day is kept from the old value only when that value was not
					// null; otherwise midnight. Example: 3 March 10:15:30 with 7 April chosen
					// becomes 7 April 10:15:30.
					if (!wasNull)
					{
						hours = this.value.Hour;
						minutes = this.value.Minute;
						seconds = this.value.Second;
					}

					this.Value = new DateTime(this.m_DropDownCalendar.TodayDate.Year,
						this.m_DropDownCalendar.TodayDate.Month,
						this.m_DropDownCalendar.TodayDate.Day, hours, minutes, seconds);
				}

				if (this.edit != null)
				{
					// In free style the new text is selected, ready for typing.
					this.edit.SelectAll();
				}
			}

			// CloseUp is raised after every close, whether or not it was cancelled.
			this.OnCloseUp(EventArgs.Empty);
			this.Invalidate();
		}

		[UIPermission(SecurityAction.Assert, Window = UIPermissionWindow.AllWindows)]
		protected override bool ProcessDialogKey(Keys keyData)
		{
			// While open, the calendar gets the key first, and the remaining branches run only
			// when the calendar is closed.
			if (this.droppedDown)
			{
				if (this.m_DropDownCalendar.OnControlKeyDown(keyData))
					return true;
			}
			else if (keyData == Keys.Enter)
			{
				// Enter commits in the manner of the edit style and validation mode, like leaving
				// the control.
				if (this.edit != null && this.editStyle == EditStyle.Free)
				{
					this.SetValueFromEditText();
					this.SetTextBoxValues();
				}
				else if (this.maskedValidation == MaskedValidation.OnLeave)
				{
					this.SetValueFromText();
				}
				else
				{
					this.EndEdit();
				}
			}
			else if (keyData == (Keys.Alt | Keys.Down) || keyData == Keys.F4)
			{
				// Toggle the drop-down calendar
				if (this.ShowDropDown && !this.ReadOnly)
				{
					// Alt+Down and F4 open the calendar when a drop-down button is shown and the
					// control is not read-only.
					if (this.droppedDown)
					{
						this.HideDropDownCalendar(false);
					}
					else
					{
						this.ShowDropDownCalendar(true);
					}
					return true;
				}
			}
			else if (keyData == (Keys.V | Keys.Control))
			{
				// Paste prefers a DateTime on the clipboard and falls back to parsing text;
				// failures are ignored and the key is consumed anyway.
				IDataObject iData = Clipboard.GetDataObject();
				if (iData != null)
				{
					if (iData.GetDataPresent(typeof(DateTime)))
					{
						this.Value = (DateTime)iData.GetData(typeof(DateTime));
						this.IsNullDate = false;
						return true;
					}

					if (iData.GetDataPresent(typeof(string)))
					{
						string s = (string)iData.GetData(typeof(string));
						try
						{
							this.Value = DateTime.Parse(s, Application.CurrentCulture.DateTimeFormat);
							this.IsNullDate = false;
						}
						catch
						{ }
					}
				}

				return true;
			}
			else if (keyData == (Keys.C | Keys.Control))
			{
				// Copy places the date both as a DateTime and as text in the current format; the
				// key is consumed even when nothing is copied.
				if (this.BindableValue != DBNull.Value)
				{
					IDataObject idataobj = new DataObject();
					idataobj.SetData(typeof(DateTime), this.value);
					idataobj.SetData(typeof(string), this.value.ToString(this.CurrentFormat, Application.CurrentCulture));
					Clipboard.SetDataObject(idataobj);
				}

				return true;
			}
			else if (keyData == (Keys.X | Keys.Control))
			{
				// Cut copies like Ctrl+C and then sets the control to null through BindableValue.
				if (this.BindableValue != DBNull.Value)
				{
					IDataObject idataobj = new DataObject();
					idataobj.SetData(typeof(DateTime), this.value);
					idataobj.SetData(typeof(string), this.value.ToString(this.CurrentFormat, Application.CurrentCulture));
					Clipboard.SetDataObject(idataobj);
					this.BindableValue = DBNull.Value;
				}

				return true;
			}
			else if (keyData == Keys.Escape)
			{
				if (this.droppedDown)
				{
					HideDropDownCalendar(false);
					return true;
				}
			}
			return base.ProcessDialogKey(keyData);
		}

		/// <summary>
		/// The inner drop-down calendar
		/// </summary>
		[Description("The drop-down Calendar control associated with this CalendarCombo control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Editor(typeof(DropDownEditor), typeof(UITypeEditor))]
		public Calendar DropDownCalendar
		{
			get
			{
				return this.m_DropDownCalendar;
			}
		}

		/// <summary>
		/// Today button text
		/// </summary>
		[Description("The text displayed in the Today button.")]
		[Localizable(true)]
		[Category("Appearance")]
		[DefaultValue("Today")]
		public string TodayButtonText
		{
			get
			{
				return this.m_DropDownCalendar.TodayText;
			}
			set
			{
				m_DropDownCalendar.TodayText = value;
			}
		}

		/// <summary>
		/// Null button text
		/// </summary>
		[Localizable(true)]
		[Description("The text displayed in the Null button.")]
		[Category("Appearance")]
		[DefaultValue("None")]
		public string NullButtonText
		{
			get
			{
				return this.m_DropDownCalendar.NullText;
			}
			set
			{
				m_DropDownCalendar.NullText = value;
			}
		}

		#endregion

		#region Real VisualStyle

		internal bool Windows7ThemePrevailsArea(ThemedArea region)
		{
			// The Windows 7 renderer is used only for the Standard style, when enabled globally
			// and for this instance, and when themes prevail for the area.
			if (this.Windows7RendererEnabled && this.VisualThemePrevailsArea(region) && this.VisualStyle == VisualStyle.Standard)
				return true;

			return false;
		}

		internal ThemeRenderer ThemeRenderer
		{
			get
			{
				if (this.themeRenderer == null)
				{
					this.themeRenderer = new ThemeRenderer();
				}
				return this.themeRenderer;
			}
		}

		internal bool Office2007StyleDropDownButton
		{
			get
			{
				// These styles draw flat, gradient buttons and a flat border instead of the
				// classic look.
				switch (this.VisualStyle)
				{
					case VisualStyle.Office2003:
					case VisualStyle.VS2005:
					case VisualStyle.VS2010:
					case VisualStyle.Office2007:
					case VisualStyle.Office2010:
						return true;
					default:
						return false;
				}
			}
		}

		/// <summary>
		/// Indicates whether the Windows 7 renderer is used by the control.
		/// </summary>
		public bool Windows7RendererEnabled
		{
			get
			{
				return Janus.Windows.Common.VisualStyleManager.Windows7RendererEnabled && this.useWindows7Renderer;
			}
		}

		internal bool Themed
		{
			get
			{
				// Only the Office2007 and Office2010 styles use the Office control renderer.
				if (this.VisualStyle == VisualStyle.Office2010 || this.VisualStyle == VisualStyle.Office2007)
					return true;
				return false;
			}
		}

		/// <summary>
		/// Specifies the appearance of the control.
		/// </summary>
		[Description("Specifies the the appearance for the control.")]
		[DefaultValue(VisualStyle.Standard)]
		[Category("Appearance")]
		public VisualStyle VisualStyle
		{
			get
			{
				// An attached colour scheme overrides the stored style. A scheme style not listed
				// below maps to Office2003.
				if (this.ThemedComboColors != null)
				{
					switch (this.ThemedComboColors.VisualStyle)
					{
						case Janus.Windows.Common.VisualStyle.Standard:
							return VisualStyle.Standard;
						case Janus.Windows.Common.VisualStyle.VS2005:
							return VisualStyle.VS2005;
						case Janus.Windows.Common.VisualStyle.VS2010:
							return VisualStyle.VS2010;
						case Janus.Windows.Common.VisualStyle.Office2007:
							return VisualStyle.Office2007;
						case Janus.Windows.Common.VisualStyle.Office2010:
							return VisualStyle.Office2010;
						default:
							return VisualStyle.Office2003;
					}
				}
				return this.visualStyle;
			}
			set
			{
				if (!Enum.IsDefined(typeof(VisualStyle), value))
					throw new InvalidEnumArgumentException();
				// Default is stored as Standard, so the getter never returns Default unless a
				// scheme supplies it.
				if (value == VisualStyle.Default)
					value = VisualStyle.Standard;
				if (this.visualStyle != value)
				{
					this.visualStyle = value;
					// The cached renderer is dropped, and the calendar and the button style are
					// switched too.
					this.office2007ControlRenderer = null;
					this.DropDownCalendar.VisualStyle = value;
					this.buttonsStyle.SetVisualStyle(value);
					this.UpdateControl();
				}
			}
		}

		/// <summary>
		/// Specifies the color scheme used when the VisualStyle of the control is Office2007 or Office2010.
		/// </summary>
		[Localizable(false)]
		[Description("Specifies the color scheme used when VisualStyle of the control is Office2007 or Office2010.")]
		[DefaultValue(OfficeColorScheme.Default)]
		public OfficeColorScheme OfficeColorScheme
		{
			get
			{
				// An attached colour scheme overrides the stored scheme.
				if (this.themedComboColors != null)
					return CalendarHelper.ToOfficeColorScheme(this.themedComboColors.OfficeColorScheme);
				return this.officeColorScheme;
			}
			set
			{
				if (!Enum.IsDefined(typeof(OfficeColorScheme), value))
					throw new InvalidEnumArgumentException();
				if (value != this.officeColorScheme)
				{
					// A new scheme needs a new renderer, and the calendar follows.
					this.officeColorScheme = value;
					this.office2007ControlRenderer = null;
					this.DropDownCalendar.OfficeColorScheme = value;
					this.UpdateControl();
				}
			}
		}

		/// <summary>
		/// Represents the base color used to paint the control when the OfficeColorScheme property is set to Custom.
		/// </summary>
		[Description("Represents the base color used to paint the control when the OfficeColorScheme property is set to Custom.")]
		public Color OfficeCustomColor
		{
			get
			{
				// The scheme's custom colour wins when a colour scheme is attached.
				if (this.ThemedComboColors != null)
					return this.ThemedComboColors.OfficeCustomColor;
				return this.officeCustomColor;
			}
			set
			{
				if (this.officeCustomColor != value)
				{
					this.officeCustomColor = value;
					this.DropDownCalendar.OfficeCustomColor = value;
					this.office2007ControlRenderer = null;
					this.Invalidate();
				}
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		[Description("Specifies the color scheme used when VisualStyle of the control is Office2007.")]
		[Localizable(false)]
		[Obsolete("Office2007ColorScheme was replaced by OfficeColorScheme")]
		public Office2007ColorScheme Office2007ColorScheme
		{
			get
			{
				// Converts to and from OfficeColorScheme, the only stored value.
				return CalendarHelper.ToOffice2007ColorScheme(this.OfficeColorScheme);
			}
			set
			{
				this.OfficeColorScheme = CalendarHelper.FromOffice2007ColorScheme(value);
			}
		}

		/// <summary>
		/// Hides property value from designer
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete]
		public bool ShouldSerializeOffice2007ColorScheme()
		{
			return false;
		}

		/// <summary>
		/// Hides property value from designer
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete]
		public void ResetOffice2007ColorScheme()
		{
			this.OfficeColorScheme = OfficeColorScheme.Default;
		}

		[Obsolete("Office2007CustomColor was replaced by OfficeCustomColor")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Description("Represents the base color used to paint the control when the Office2007ColorScheme property is set to Custom.")]
		[Browsable(false)]
		public Color Office2007CustomColor
		{
			get
			{
				return this.OfficeCustomColor;
			}
			set
			{
				this.OfficeCustomColor = value;
			}
		}

		/// <summary>
		/// Hides property value from designer
		/// </summary>
		[Obsolete]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeOffice2007CustomColor()
		{
			return false;
		}

		/// <summary>
		/// Hides property value from designer
		/// </summary>
		[Obsolete]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetOffice2007CustomColor()
		{
			this.ResetOfficeCustomColor();
		}

		/// <summary>
		/// Hides property value from designer
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeOfficeCustomColor()
		{
			return !this.officeCustomColor.IsEmpty;
		}

		/// <summary>
		/// Hides property value from designer
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetOfficeCustomColor()
		{
			this.OfficeCustomColor = Color.Empty;
		}

		/// <summary>
		/// The renderer used when VisualStyle is Office2007 or Office2010 
		/// </summary>
		internal Janus.Windows.Common.Office2007ControlRenderer Office2007ControlRenderer
		{
			get
			{
				// Built on demand for Office2010 and Office2007 only; for other styles this stays
				// null, so callers use it only when Themed is true.
				if (this.office2007ControlRenderer == null)
				{
					if (this.VisualStyle == VisualStyle.Office2010)
					{
						this.office2007ControlRenderer = Janus.Windows.Common.Office2010SchemeInformation.GetControlRenderer(CalendarHelper.ToCommonColorScheme(this.OfficeColorScheme), this.OfficeCustomColor);
					}
					else if (this.VisualStyle == VisualStyle.Office2007)
					{
						this.office2007ControlRenderer = Janus.Windows.Common.Office2007SchemeInformation.GetControlRenderer(CalendarHelper.ToCommonColorScheme(this.OfficeColorScheme), this.OfficeCustomColor);
					}
				}
				return this.office2007ControlRenderer;
			}
		}

		/// <summary>
		/// Hides property value from designer
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeVisualStyle()
		{
			return !(this.visualStyle == VisualStyle.Standard);
		}

		/// <summary>
		/// Hides property value from designer
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetVisualStyle()
		{
			this.VisualStyle = VisualStyle.Standard;
		}

		/// <summary>
		/// Gets or sets the <see cref="Janus.Windows.Common.VisualStyleManager"/> that defines the appearance of the control.
		/// </summary>
		[DefaultValue((string)null)]
		[Description("Represents the VisualStyleManager that defines the appearance of the control.")]
		[Category("Appearance")]
		public Janus.Windows.Common.VisualStyleManager VisualStyleManager
		{
			get { return this.visualStyleManager; }
			set
			{
				// Moves the ColorSchemeChanged subscription from the old manager to the new one,
				// then rereads the colours.
				if (this.visualStyleManager != value)
				{
					if (this.visualStyleManager != null)
					{
						this.visualStyleManager.ColorSchemeChanged -= new Janus.Windows.Common.ColorSchemeChangedEventHandler(this_ColorSchemeChanged);
					}

					this.visualStyleManager = value;

					if (this.visualStyleManager != null)
					{
						this.visualStyleManager.ColorSchemeChanged += new Janus.Windows.Common.ColorSchemeChangedEventHandler(this_ColorSchemeChanged);
					}

					this.ThemeColorsChanged();
				}
			}
		}

		/// <summary>
		/// Indicates the ColorScheme in the VisualStyleManager that defines the appearance of the control.
		/// </summary>
		[Category("Appearance")]
		[DefaultValue((string)null)]
		[Editor(typeof(Janus.Windows.CalendarCombo.Design.ColorSchemeEditor), typeof(UITypeEditor))]
		[Description("Indicates the name of the ColorScheme in the VisualStyleManager that defines the appearance of the control.")]
		[TypeConverter(typeof(Janus.Windows.CalendarCombo.Design.ColorSchemeConverter))]
		public string ColorScheme
		{
			get { return colorScheme; }
			set
			{
				// A new scheme name rereads the colours from the manager.
				if (colorScheme != value)
				{
					colorScheme = value;
					ThemeColorsChanged();
				}
			}
		}

		internal Janus.Windows.Common.JanusColorScheme ThemedComboColors
		{
			get { return this.themedComboColors; }
			set { this.themedComboColors = value; }
		}

		private void ThemeColorsChanged()
		{
			// Drops the cached renderer, looks up the named scheme, and passes it on to the
			// calendar and the button style before relayouting.
			this.office2007ControlRenderer = null;
			this.ThemedComboColors = this.ThemedColorScheme;

			if (this.m_DropDownCalendar != null)
			{
				this.m_DropDownCalendar.WatchThemeColorsChanged();
			}
			if (this.buttonsStyle != null)
			{
				this.buttonsStyle.WatchThemedColorsChanged(this.ThemedComboColors);
			}
			this.UpdateControl();
		}

		internal Janus.Windows.Common.JanusColorScheme ThemedColorScheme
		{
			get
			{
				// Looked up by name in the manager's ColorSchemes; with no manager there are no
				// scheme colours.
				if (this.visualStyleManager != null)
					return this.visualStyleManager.ColorSchemes[this.colorScheme];
				return null;
			}
		}

		private void this_ColorSchemeChanged(object sender, Janus.Windows.Common.ColorSchemeChangedEventArgs e)
		{
			this.office2007ControlRenderer = null;
			// A null scheme in the event arguments means any scheme may have changed; otherwise
			// only a change to this control's scheme triggers the refresh.
			if (e.ColorScheme == null || e.ColorScheme == this.ThemedColorScheme)
			{
				this.ThemeColorsChanged();
			}
		}

		[DefaultValue(1)]
		[Category("Behavior")]
		[Description("Indicates the number of years to increase/decrease when the user clicks on the up-down buttons.")]
		public int YearIncrement
		{
			get
			{
				return this.increments.yearIncrement;
			}
			set
			{
				// Accepted ranges: years 0 or more, months 0 to 11, days 0 to 30, hours 0 to 12,
				// minutes and seconds 0 to 60. Out-of-range values throw.
				if (value < 0)
					throw new ArgumentOutOfRangeException();
				this.increments.yearIncrement = value;
			}
		}

		[Category("Behavior")]
		[Description("Indicates the number of months to increase/decrease when the user clicks on the up-down buttons.")]
		[DefaultValue(1)]
		public int MonthIncrement
		{
			get
			{
				return this.increments.monthIncrement;
			}
			set
			{
				if (value < 0 || value > 11)
					throw new ArgumentOutOfRangeException();
				this.increments.monthIncrement = value;
			}
		}

		[Category("Behavior")]
		[DefaultValue(1)]
		[Description("Indicates the number of days to increase/decrease when the user clicks on the up-down buttons.")]
		public int DayIncrement
		{
			get
			{
				return this.increments.dayIncrement;
			}
			set
			{
				if (value < 0 || value > 30)
					throw new ArgumentOutOfRangeException();
				this.increments.dayIncrement = value;
			}
		}

		[DefaultValue(1)]
		[Description("Indicates the number of hours to increase/decrease when the user clicks on the up-down buttons.")]
		[Category("Behavior")]
		public int HourIncrement
		{
			get
			{
				return this.increments.hourIncrement;
			}
			set
			{
				if (value < 0 || value > 12)
					throw new ArgumentOutOfRangeException();
				this.increments.hourIncrement = value;
			}
		}

		[DefaultValue(5)]
		[Description("Indicates the number of minutes to increase/decrease when the user clicks on the up-down buttons.")]
		[Category("Behavior")]
		public int MinuteIncrement
		{
			get
			{
				return this.increments.minuteIncrement;
			}
			set
			{
				if (value < 0 || value > 60)
					throw new ArgumentOutOfRangeException();
				this.increments.minuteIncrement = value;
			}
		}

		[Description("Indicates the number of seconds to increase/decrease when the user clicks on the up-down buttons.")]
		[DefaultValue(5)]
		[Category("Behavior")]
		public int SecondIncrement
		{
			get
			{
				return this.increments.secondIncrement;
			}
			set
			{
				if (value < 0 || value > 60)
					throw new ArgumentOutOfRangeException();
				this.increments.secondIncrement = value;
			}
		}

		#endregion

		#region Mouse Wheel

		protected override void OnMouseWheel(MouseEventArgs e)
		{
			base.OnMouseWheel(e);
			this.MoveOnWheel(e.Delta);
		}

		protected override void WndProc(ref Message m)
		{
			base.WndProc(ref m);
		}

		private void MoveOnWheel(int v)
		{
			// While open, the wheel pages the calendar one month at a time: toward the user moves
			// to the next month.
			if (this.droppedDown)
			{
				if (v < 0)
				{
					this.m_DropDownCalendar.FirstMonth = this.m_DropDownCalendar.FirstMonth.AddMonths(1);
				}
				else
				{
					this.m_DropDownCalendar.FirstMonth = this.m_DropDownCalendar.FirstMonth.AddMonths(-1);
				}
			}
			else if (!this.ReadOnly && this.actualPortion != null)
			{
				if (v < 0)
				{
					this.Value = this.actualPortion.Decrement(this.value, this.increments, this.MinDate);
				}
				else
				{
					this.Value = this.actualPortion.Increment(this.value, this.increments, this.MaxDate);
				}
			}
		}

		#endregion

		#region ShowTodayButton

		[DefaultValue(true)]
		[Description("Indicates whether the today button is showed.")]
		[Category("Appearance")]
		public bool ShowTodayButton
		{
			get
			{
				// Stored in the popup calendar.
				return this.m_DropDownCalendar.ShowTodayButton;
			}
			set
			{
				this.m_DropDownCalendar.ShowTodayButton = value;
			}
		}

		#endregion

		#region ShowNullButton

		/// <summary>
		/// Indicates whether the "Null button" is visible
		/// </summary>
		[DefaultValue(false)]
		[Category("Appearance")]
		[Description("Indicates whether the null button is showed.")]
		public bool ShowNullButton
		{
			get
			{
				return this.m_DropDownCalendar.ShowNullButton;
			}
			set
			{
				this.m_DropDownCalendar.ShowNullButton = value;
			}
		}

		#endregion

		#region MaskedStyle

		/// <summary>
		/// Specifies the edition style for the control.
		/// </summary>
		[Category("Behavior")]
		[DefaultValue(EditStyle.Masked)]
		[Description("Specifies the edition style for the control.")]
		public EditStyle EditStyle
		{
			get
			{
				return this.editStyle;
			}
			set
			{
				// Switching the style creates or removes the inner text box.
				if (this.editStyle != value)
				{
					this.editStyle = value;
					this.SetEditStyle();
				}
			}
		}

		/// <summary>
		/// Indicates when a masked control validates the date entered.
		/// </summary>
		[Category("Behavior")]
		[DefaultValue(MaskedValidation.OnChange)]
		[Description("Indicates when the control should validate the date in the control")]
		public MaskedValidation MaskedValidation
		{
			get
			{
				return this.maskedValidation;
			}
			set
			{
				if (this.maskedValidation != value)
				{
					// Each portion was built with the old validation mode, so the portions are
					// rebuilt.
					this.maskedValidation = value;
					this.CreatePortions();
				}
			}
		}

		#endregion

		#region TextBox

		/// <summary>
		/// The inner text box used when the edit style is free.
		/// </summary>
		[Browsable(false)]
		public TextBox TextBox
		{
			get
			{
				return this.edit;
			}
		}

		/// <summary>
		/// Gets or sets the context menu of the control.
		/// </summary>
		public override ContextMenu ContextMenu
		{
			get
			{
				return base.ContextMenu;
			}
			set
			{
				// Applied to both the control and the text box, so a right click shows the same
				// menu on either.
				base.ContextMenu = value;
				if (this.edit != null)
				{
					this.edit.ContextMenu = value;
				}
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the contents of the control can be changed.
		/// </summary>
		[DefaultValue(false)]
		[Description("Indicates whether the contents of the control can be changed.")]
		[Category("Behavior")]
		public bool ReadOnly
		{
			get
			{
				return this.readOnly;
			}
			set
			{
				if (this.readOnly != value)
				{
					this.readOnly = value;
					if (this.edit != null)
					{
						// The text box gets the same read-only state, and ReadOnlyChanged is
						// raised.
						this.edit.ReadOnly = value;
					}
					this.OnReadOnlyChanged(EventArgs.Empty);
				}
			}
		}

		#endregion

		#region SetEditStyle

		private void SetEditStyle()
		{
			// Masked style removes the text box; every other style creates one.
			if (this.editStyle == EditStyle.Masked)
			{
				this.RemoveTextBox();
			}
			else
			{
				this.CreateTextBox();
			}
		}

		/// <summary>
		/// Removes the inner text box used by the free edit style.
		/// </summary>
		private void RemoveTextBox()
		{
			if (this.edit != null)
			{
				// Handlers are detached before disposal so the dying box raises nothing into this
				// control.
				this.Unsuscribe();
				if (this.edit.ContainsFocus)
				{
					// When the box has focus, the field is cleared before focus moves to this
					// control, so OnGotFocus does not try to focus the box again; only then is the
					// box disposed.
					TextBox s = this.edit;
					this.edit = null;
					CalendarHelper.FocusTemporarily(this);
					s.Dispose();
				}
				else
				{
					this.edit.Dispose();
					this.edit = null;
				}
				// The stored menu strip goes back to the control itself.
				base.ContextMenuStrip = this.contextMenuStrip;
			}
		}

		/// <summary>
		/// Creates the inner text box used by the free edit style.
		/// </summary>
		private void CreateTextBox()
		{
			if (this.edit == null)
			{
				this.edit = new TextBox();
				if (!this.useDefaultMenu && this.edit.ContextMenu == this.DefaultContextMenu)
				{
					this.edit.ContextMenu = null;
				}
				else if (this.useDefaultMenu)
				{
					this.edit.ContextMenu = this.DefaultContextMenu;
				}

				// Zero width until the next layout pass sizes it from Draw.
				this.edit.Width = 0;
				// The box stays hidden in the designer and on a disabled control.
				this.edit.Visible = !this.DesignMode && this.Enabled;
				this.edit.BackColor = this.BoxBackColor;
				this.edit.ForeColor = this.BoxForeColor;
				this.edit.ReadOnly = this.readOnly;
				this.edit.BorderStyle = System.Windows.Forms.BorderStyle.None;
				// The menu strip moves from the control to the box.
				base.ContextMenuStrip = null;
				this.edit.ContextMenuStrip = this.contextMenuStrip;
				// The box is filled before the handlers are attached, so this first text does not
				// raise TextChanged through the control.
				this.SetTextBoxValues();
				this.Suscribe();
				this.Controls.Add(this.edit);
				this.UpdateControl();
			}
		}

		private void Suscribe()
		{
			// Forwards the box's focus, key, mouse, text and click events to the control's own
			// handlers.
			this.edit.GotFocus += new EventHandler(this.editGotFocus);
			this.edit.LostFocus += new EventHandler(this.editLostFocus);

			this.edit.KeyDown += new KeyEventHandler(this.editKeyDown);
			this.edit.KeyUp += new KeyEventHandler(this.editKeyUp);
			this.edit.KeyPress += new KeyPressEventHandler(this.editKeyPress);

			this.edit.MouseDown += new MouseEventHandler(this.editMouseDown);
			this.edit.MouseUp += new MouseEventHandler(this.editMouseUp);
			this.edit.MouseMove += new MouseEventHandler(this.editMouseMove);
			this.edit.TextChanged += new EventHandler(this.editTextChanged);

			this.edit.Click += new EventHandler(onClick);
			this.edit.DoubleClick += new EventHandler(onDoubleClick);
		}

		private void Unsuscribe()
		{
			this.edit.GotFocus -= new EventHandler(this.editGotFocus);
			this.edit.LostFocus -= new EventHandler(this.editLostFocus);
			this.edit.KeyDown -= new KeyEventHandler(this.editKeyDown);
			this.edit.KeyUp -= new KeyEventHandler(this.editKeyUp);
			this.edit.KeyPress -= new KeyPressEventHandler(this.editKeyPress);
			this.edit.MouseDown -= new MouseEventHandler(this.editMouseDown);
			this.edit.MouseUp -= new MouseEventHandler(this.editMouseUp);
			this.edit.MouseMove -= new MouseEventHandler(this.editMouseMove);
			this.edit.TextChanged -= new EventHandler(this.editTextChanged);
		}

		private void onClick(object sender, EventArgs e)
		{
			base.OnClick(e);
		}

		private void onDoubleClick(object sender, EventArgs e)
		{
			base.OnDoubleClick(e);
		}

		private void editTextChanged(object sender, EventArgs e)
		{
			// Every forwarded event runs with isEditing set, so the control's masked-mode logic
			// stays out while its public events are still raised.
			this.isEditing = true;
			this.OnTextChanged(e);
			this.isEditing = false;
		}

		private void editKeyDown(object sender, KeyEventArgs e)
		{
			// A key not handled otherwise goes to an open calendar.
			this.isEditing = true;
			this.OnKeyDown(e);
			if (!e.Handled && this.droppedDown && this.m_DropDownCalendar.OnControlKeyDown(e.KeyData))
				e.Handled = true;
			this.isEditing = false;
		}

		private void editKeyUp(object sender, KeyEventArgs e)
		{
			this.isEditing = true;
			this.OnKeyUp(e);
			this.isEditing = false;
		}

		private void editKeyPress(object sender, KeyPressEventArgs e)
		{
			this.isEditing = true;
			this.OnKeyPress(e);
			this.isEditing = false;
		}

		private void editMouseDown(object sender, MouseEventArgs e)
		{
			this.isEditing = true;
			// Text box coordinates are replaced by the cursor position relative to this control,
			// so hit tests against the buttons still work.
			Point p = Cursor.Position;
			p = this.PointToClient(p);
			MouseEventArgs mouE = new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);
			this.OnMouseDown(mouE);
			this.isEditing = false;
		}

		private void editMouseUp(object sender, MouseEventArgs e)
		{
			this.isEditing = true;
			Point p = Cursor.Position;
			p = this.PointToClient(p);
			MouseEventArgs mouE = new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);
			this.OnMouseUp(mouE);
			this.isEditing = false;
		}

		private void editMouseMove(object sender, MouseEventArgs e)
		{
			this.isEditing = true;
			Point p = Cursor.Position;
			p = PointToClient(p);
			MouseEventArgs domE = new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);
			this.OnMouseMove(domE);
			this.isEditing = false;
		}

		private void editGotFocus(object sender, EventArgs e)
		{
			// Selects the whole text on entry and forwards focus unless OnGotFocus itself caused
			// this.
			this.edit.SelectAll();
			if (!this.gotFocus)
				OnGotFocus(e);
		}

		private void editLostFocus(object sender, EventArgs e)
		{
			// Leaving the box commits and reformats its text; the control's LostFocus runs only if
			// focus left the whole control.
			SetValueFromEditText();
			SetTextBoxValues();
			if (!this.ContainsFocus)
				OnLostFocus(e);
		}

		#endregion
	}
}
