namespace Infragistics.WebUI.WebSchedule
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Globalization;
	using System.Web.UI;
	using System.Web.UI.WebControls;

	using Infragistics.WebUI.Design;
    using Infragistics.WebUI.Shared;
	using Style = Infragistics.WebUI.Shared.Style;
	
	/// <summary>
	///		 Defines the parameters used to display a WebCalendar Control
	/// </summary>
	public class CalendarLayout : IStateManager
	{
		/// <summary>
		/// The IDs are the keys in the state bag, so keep them short and unique. ResetAppearance
		/// removes every single-letter key from "A" to "M" (CellPadding through ShowTitle). A key
		/// renamed into or out of that range changes what it clears. Keys "P" to "Z" and the
		/// two-letter keys survive it.
		/// </summary>
		private const string CellPaddingID = "A";
		private const string CellSpacingID = "B";
		private const string DayNameFormatID = "C";
		private const string NextPrevFormatID = "D";
		private const string NextMonthImageUrlID = "E";
		private const string PrevMonthImageUrlID = "F";
		private const string ShowMonthDropDownID = "G";
		private const string ShowYearDropDownID = "H";
		private const string GridLineColorID = "I";
		private const string ShowGridLinesID = "J";
		private const string ShowFooterID = "K";
		private const string ShowNextPrevMonthID = "L";
		private const string ShowTitleID = "M";
		private const string NextMonthTextID = "P";
		private const string PrevMonthTextID = "Q";
		private const string TitleFormatID = "R";
		private const string FooterFormatID = "S";
		private const string FirstDayOfWeekID = "T";
		private const string SelectedDateID = "U";
		private const string VisibleDayNamesID = "V";
		private const string MaxDateID = "W";
		private const string MinDateID = "X";
		private const string VisibleMonthID = "Y";
		private const string ReadOnlyID = "Z";
		/// <summary>
		/// Two-letter keys fall outside the "A" to "M" loop in Reset(false), so ResetAppearance
		/// keeps AllowNull and every setting after it.
		/// </summary>
		private const string AllowNullID = "A1";
        
		private const string DropDownYearsID = "B1";
		
		private const string ChangeMonthToDateClickedID = "C1";
		
		private const string MonthSelectorWidthID = "D1";
		private const string YearSelectorWidthID = "E1";

		private Style dayStyle;
        private Style dayHeaderStyle;
		private Style weekendDayStyle;
        private Style todayDayStyle;
        private Style selectedDayStyle;
        private Style otherMonthDayStyle;
		private Style nextPrevStyle;
		private Style dropDownStyle;
        private Style titleStyle;
        private Style footerStyle;
		private Style calendarStyle;
        
		private const string NextMonthTextDef	= ">";
		private const string PrevMonthTextDef	= "<";
        private const string FooterFormatDef	= "Today: {0:d}";
        const int DropDownYearsNumberDef		= 20;        
		private const int CellSpacingDef		= 0;
		private const int CellPaddingDef		= 2;

        
        private ITemplate footerTemplate;  
        private WebCalendar calendar;
		private StateBag viewState;  
        bool isTrackingViewState = false;
    
		/// <summary>
		/// This is the fallback MaxDate when nothing is stored. HasData also compares against it,
		/// so changing it changes which layouts count as customised.
		/// </summary>
		private static DateTime MaxDateDef = new DateTime( 9998, 12, 31 );
		/// <summary>
		/// Constructor
		/// </summary>
		public CalendarLayout( ) { }
		/// <summary>
		/// When trackViewState is true, tracking starts before any style exists, so styles created
		/// later by CreateStyle start out tracking too.
		/// </summary>
		internal CalendarLayout(WebCalendar calendar, bool trackViewState)
        {  
            this.calendar  = calendar;
            if(trackViewState)
            {
                ((IStateManager)this).TrackViewState();
            }            
        }
        
		/// <summary>
		///		 Returns a reference to the calendar.
		/// </summary>
		[
			Browsable(false),
			DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )
		]
		public WebCalendar Calendar 
		{
			get
			{
				return calendar;
			}
			set
			{
				calendar = value;
			}
		}

		/// <summary>
		///		Defines the content and layout of the date picker footer (the area at the bottom sometimes containing ‘Today’s date’).
		/// </summary>
		///<remarks>The FooterTemplate property allows you to define the content of the footer area displayed in the WebDatePicker. 
		/// You can use this property to display any particular content, as well as, to control the location of the built-in Today’s 
		/// date footer (with help of the tag &lt;TodaysDateLink>). When specifying the custom footer content you can use any HTML/ 
		/// ASP.NET markup text and web controls, because the footer content is respected literally. This gives you a full control 
		/// over the footer content and behavior.</remarks>
		[
			Browsable(false),
			TemplateContainer(typeof(Infragistics.WebUI.WebSchedule.WebCalendar)),
			DefaultValue((string)null),
			PersistenceMode( PersistenceMode.InnerProperty )
		]
		public ITemplate FooterTemplate
		{
			get { 	return footerTemplate;  }
			set 
            {                
                
                footerTemplate = value;                 
            }
		}

        
        /// <summary>
		///		 Gets or sets the date selected in the calendar.
		/// </summary>
        /// <remarks>By default, no date is selected in the calendar. Date selection is performed by clicking a cell. 
        /// Selected date can be retrieved and set using this property.</remarks>
		[      
			DefaultValue( typeof(DateTime), ""),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_SelectedDate")
		]        
		public DateTime SelectedDate
		{
			get
			{   
				// In design mode with an owner, the getter always reports no selection, whatever
				// the state bag holds.
				if( null != calendar && null != calendar.owner && calendar.IsDesign )
					return DateTime.MinValue;

				// val is always null at this point, so the value always comes from the state bag.
				object val = null;
				if( null == val )
					val = this.ViewState[SelectedDateID];

				DateTime date = DateTime.MinValue;
				// A stored DateTime.MinValue counts as "no date", the same as a missing entry.
				if( ! ( val is DateTime ) || date.Equals( val ) )
				{
					// With AllowNull false at run time, an empty selection reads as today. In
					// design mode, without a calendar or before tracking starts, it stays
					// DateTime.MinValue.
					return !AllowNull && !IsDefault ? DateTime.Today : DateTime.MinValue;
				}

				return (DateTime)val; 
			}
			set 
			{
				// Assignments made at design time with an owner are dropped, which matches the
				// getter always returning MinValue there.
				if( null != calendar && null != calendar.owner && calendar.IsDesign )
					return;

				ViewState[SelectedDateID] = value; 
			}
		} 
        
        /// <summary>
		///		 Gets/sets maximum date available in the calendar.
		/// </summary>
		[        
            DefaultValue( typeof(DateTime), "9998-12-31" )
			,LocalizedDescription("LD_CalendarLayout_MaxDate")        
            , NotifyParentProperty( true )
		]
		public DateTime MaxDate
		{
			get 
			{                
				// Inside a WebDateChooser the owner holds the range, and any value in this bag is
				// ignored.
				if( null != calendar && calendar.owner is WebDateChooser )
				{
					// If calendar is part of a date picker then get the max 
					// date value from date picker.
					// 
					if( !calendar.IsDesign )
						return ((WebDateChooser)calendar.owner).MaxDate;

					// At design time inside a date chooser, MaxDate reads as DateTime.MinValue,
					// not as MaxDateDef.
					return DateTime.MinValue;
				}

				object val = this.ViewState[MaxDateID];
				DateTime date = DateTime.MinValue;
				// A missing or MinValue entry falls back to MaxDateDef, so MaxDate is never
				// MinValue outside the date-chooser case.
				return val is DateTime && ! date.Equals( val ) ? (DateTime)val : MaxDateDef;
			}
			set
			{
				// Any owner, design time or not, makes the assignment a no-op, because the getter
				// takes the value elsewhere or ignores it.
				if( null != calendar && null != calendar.owner )
					return;

				ViewState[MaxDateID] = value;
			}
		}

		/// <summary>
		///		 Gets/sets minimum date available in the calendar.
		/// </summary>
		[        
			DefaultValue( typeof(DateTime), "")
			,LocalizedDescription("LD_CalendarLayout_MinDate")
            , NotifyParentProperty( true )
		]
		public DateTime MinDate
		{
			get 
			{   
				// MinDate is delegated the same way as MaxDate. A stored MinValue here simply
				// means no lower bound.
				if( null != calendar && calendar.owner is WebDateChooser )
				{
					// If calendar is part of a date picker then get the min 
					// date value from date picker.
					// 
					if( !calendar.IsDesign )
						return ((WebDateChooser)calendar.owner).MinDate;

					return DateTime.MinValue;
				}

				object val = this.ViewState[MinDateID];
				return val is DateTime ? (DateTime)val : DateTime.MinValue; 
			}
			set 
			{
				// Unlike MaxDate, this setter only skips at design time. Values stored while an
				// owner is present are still ignored by the getter.
				if( null != calendar && null != calendar.owner && calendar.IsDesign )
					return;

				ViewState[MinDateID] = value; 
			}
		}

		/// <summary>
		///		 Gets/sets month that is displayed.
		/// </summary>
		///<remarks>The VisibleMonth property allows you to retrieve or assign the currently visible month, or select the dates 
		/// within it. When working with multiple date pickers on the page, this property can also be used to synchronize the 
		/// date pickers to display the same month.</remarks>
		[        
			DefaultValue( typeof(DateTime), ""),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_VisibleMonth")
		]
		public DateTime VisibleMonth
		{
			get 
			{
                return GetVisibleMonth( true );				
			}
            set 
            {                
                // Design-time assignments with an owner are discarded.
                if( null != calendar && null != calendar.owner && calendar.IsDesign )
					return;

				DateTime old = new DateTime();
				// Assigning the empty DateTime in default mode removes the key, so nothing is
				// persisted and the getter falls back to its derived month.
				if( old.Equals( value ) && IsDefault )
				{
					if( null != ViewState[VisibleMonthID] )
						ViewState.Remove( VisibleMonthID );
				}
				else
					ViewState[VisibleMonthID] = value;                
            }			
		}

		/// <summary>
		/// Internal method used from the reaosn of simulating the VisibleMonth property.
		/// </summary>
		/// <returns></returns>
		internal DateTime GetVisibleMonth( bool property ) 
		{
			// property is true for the VisibleMonth property path. Internal callers pass false to
			// get a month derived from the selection and clamped to the allowed range.
			if( property && null != calendar && null != calendar.owner && calendar.IsDesign )
				return DateTime.MinValue;

			// val is always null at this point, so the stored value is always read from the state
			// bag.
			object val = null;
			if( null == val )
				val = this.ViewState[VisibleMonthID];

			DateTime date = DateTime.MinValue;
			DateTime visibleMonth = date;
			// A stored MinValue is treated as "not set", the same as a missing key.
			if( val is DateTime && !date.Equals( val ) )			
				visibleMonth = (DateTime)val;            

			// In default mode the property returns the raw stored month, which may be MinValue,
			// without deriving anything.
			if( property && IsDefault )
				return visibleMonth;

			date = DateTime.MinValue;
			// The fallback order is the stored month, then SelectedDate if it is not MinValue,
			// then today. SelectedDate is read twice, so its rules (AllowNull, IsDefault) apply
			// here as well.
			if( date.Equals( visibleMonth ) )
			{
				// If visible month has default setting then use selected date
				// if set or default to current date.
				// 
				date = DateTime.MinValue;
				visibleMonth = !date.Equals( SelectedDate ) ? SelectedDate : DateTime.Today;				
			}

			// The property path returns before clamping, so VisibleMonth can read outside MinDate
			// and MaxDate. Only the internal path clamps.
			if( property )
				return visibleMonth;

            // check that our visible month is in our range
            // if it is smaller than min date then change view to min date
            // if it is larger than max date then change view to max date
            // otherwise return VisibleMonth value.
            // 
			date = DateTime.MinValue;
            object min_Date = this.MinDate;
			val = min_Date;
			// A MinValue bound means no bound. When the month lies before MinDate, MinDate itself
			// is returned with its own day, not the first of its month.
			if( !date.Equals( min_Date ) && (DateTime)val > visibleMonth ) 			
				return (DateTime)val;

			date = DateTime.MinValue;
			object max_Date = this.MaxDate;
			val = max_Date;
			// MaxDate is checked only after MinDate. If the range were inverted (MinDate later
			// than MaxDate), MinDate would win for early months.
			if( !date.Equals( max_Date ) && (DateTime)val < visibleMonth )			
				return (DateTime)val;
			
			return visibleMonth;
		}
        
		/// <summary>
		///		 Determines the sapce added between the cells.
		/// </summary>
		/// <remarks>The CellSpacing property allows you to set or retrieve the amount of space, in pixels, between cells.</remarks>
		[        
			DefaultValue( CellSpacingDef )
			,LocalizedDescription("LD_CalendarLayout_CellSpacing")
            , NotifyParentProperty( true )
		]
		public int CellSpacing
		{
			get 
			{
				object val = ViewState[CellSpacingID];
				// Only a boxed int counts. Anything else stored under the key gives the default of
				// 2.
				return val is int ? (int)val: CellSpacingDef; 
			}
			set 
			{				
                ViewState[CellSpacingID] = value;                
			}
		}
        
		/// <summary>
		///		 Determines how much freespace is contained within a cell
		/// </summary>
        ///<remarks>Use this property to set or retrieve the amount of space, in pixels, between the contents of a calendar cell 
        /// and its border. The default value is 2.</remarks>
		[        
			DefaultValue( CellPaddingDef )
			,LocalizedDescription("LD_CalendarLayout_CellPadding")
            , NotifyParentProperty( true )
		]
		public int CellPadding
		{
			get 
			{ 
				object val = ViewState[CellPaddingID];
				return val is int ? (int)val: CellPaddingDef;
			}
			set 
			{
				ViewState[CellPaddingID] = value; 
			}
		}
        
        /// <summary>
		///		 Determines how many years the calendar will display.
		/// </summary>
        /// <remarks>“Start” and “end” years will be based on current year, so with the year display set to 20 years, 
        /// years that are before and years that are after the current year will be displayed.</remarks>
		[
            DefaultValue( DropDownYearsNumberDef ),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_DropDownYearsNumber")
		]
		public int DropDownYearsNumber
		{
			get 
            { 
                object val = ViewState[DropDownYearsID];
				// When the key is missing the default is 20. The value is the total span of years
				// offered in the drop-down, around the current year.
				return val is int ? (int)val : DropDownYearsNumberDef; 
			}
			set 
            { 
                ViewState[DropDownYearsID] = value; 
            }
		}
        
        /// <summary>
		///		 Determines the text displayed for the ‘Next month’ navigation link.
		/// </summary>
		[
			DefaultValue( NextMonthTextDef ),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_NextMonthText")
		]
		public string NextMonthText
		{
			get 
			{
				object val = ViewState[NextMonthTextID];
				// This literal is the same as NextMonthTextDef. Keep the two equal, because
				// HasData compares against the constant.
				return val is string ? (string)val : ">"; 
			}
			set 
			{
				ViewState[NextMonthTextID] = value; 
			}
		}
        
		/// <summary>
		///		 Determines the image used for the ‘Next month’ navigation link. If both Image and Text are specified, the image overrides the text.
		/// </summary>
        // The editor type is FilePathUIEditor so the path is persisted relative to the
        // page.
        //
		[
            NotifyParentProperty( true ),
			DefaultValue("")
			,LocalizedDescription("LD_CalendarLayout_NextMonthImageUrl")
            , Editor( typeof( FilePathUIEditor ), typeof(UITypeEditor) )
		]
		public string NextMonthImageUrl
		{
			get
			{				
				object image = ViewState[NextMonthImageUrlID];
				// Null and empty strings both read as String.Empty, so callers can test Length
				// alone.
				return image is string && ((string)image).Length > 0 ? (string)image :	String.Empty;                 
			}
			set
			{
                ViewState[NextMonthImageUrlID] = value;                
			}
		}
        
		/// <summary>
		///		 Determines the text displayed for the ‘Previous month’ navigation link.
		/// </summary>
		[
			DefaultValue(PrevMonthTextDef),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_PrevMonthText")
		]
		public string PrevMonthText
		{
			get
			{
				object val = ViewState[PrevMonthTextID];
				return val is string ? (string)val : PrevMonthTextDef; 
			}
			set
			{
				ViewState[PrevMonthTextID] = value; 
			}
		}
        
        /// <summary>
		///		 Determines the image used for the ‘Previous month’ navigation link. If both Image and Text are specified, the image overrides the text.
		/// </summary>
        // The editor type is FilePathUIEditor so the path is persisted relative to the
        // page.
        //
		[
            Editor( typeof( FilePathUIEditor ), typeof(UITypeEditor) )
			,LocalizedDescription("LD_CalendarLayout_PrevMonthImageUrl")
            , NotifyParentProperty( true )
			,DefaultValue("")
		]
		public string PrevMonthImageUrl
		{
			get
			{				
				object image = ViewState[PrevMonthImageUrlID];
                // Empty and missing values are the same thing here: the image is not used and the
                // text is shown.
                if ( image is string && ((string)image).Length > 0)				
					return (string)image;					

				return String.Empty;
			}
			set
			{
				ViewState[PrevMonthImageUrlID] = value;                
			}
		}
        
		/// <summary>
		///		 Defines the format string to display the date text of the TodaysDateLink part of Footer.
		/// </summary>
		[
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_FooterFormat")
		]
        public string FooterFormat
		{
			get 
            {			 		    
                object val = ViewState[FooterFormatID];
                // Without a stored string, the localized default from resources is used.
                return val is string ? (string)val : FooterFormatDefault;
			}
			set 
            { 
                ViewState[FooterFormatID] = value; 
            }
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		protected bool ShouldSerializeFooterFormat( ) // called by code gen.
		{
			// Only a format that differs from the localized default is written into page markup.
			return !this.FooterFormat.Equals( this.FooterFormatDefault );
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		public void ResetFooterFormat( ) // called by property browser.
		{
			// This stores the default explicitly instead of removing the key, so the entry stays
			// in the bag and goes into view state.
			this.FooterFormat = FooterFormatDefault;
			this.UpdateDesigner( );
		}

		private string FooterFormatDefault 
		{
            get
            {
                // A missing resource or an empty resource string falls back to FooterFormatDef, so
                // this property never returns an empty format.
                string footerFormatString = String.Empty;
                // A missing resource manifest is swallowed here rather than failing the render.
                try
                {
                    footerFormatString =  SR.GetString("LD_CalendarLayout_FooterFormat_Default"); 
                }
                catch (System.Resources.MissingManifestResourceException)
                {
                }

                return footerFormatString != null && footerFormatString.Length > 0  ? footerFormatString : FooterFormatDef;
            }
		}
        
        /// <summary>
		///		 Determines whether the navigation links (previous/next) appears on one or both sides of the month name.
		/// </summary>
        ///<remarks>Set the ShowNextPrevMonth property to false to hide next/previous monthnavigation links.</remarks>
		[
			DefaultValue( true ),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_ShowNextPrevMonth")
		]
		public bool ShowNextPrevMonth
		{
			get 
			{
				object val = ViewState[ShowNextPrevMonthID];
				// Booleans that default to true need the "is bool" test, because a missing key has
				// to read as true, not false.
				return val is bool ? (bool)val : true; 
			}
			set 
			{ 
                ViewState[ShowNextPrevMonthID] = value; 
			}
		}

        /// <summary>
		///		 Determines whether the month and year title displayed above the calendar.
		/// </summary>
        ///<remarks>Set the ShowTitle property to false to hide the month and year title.</remarks>
		[
			DefaultValue(true),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_ShowTitle")
		]
		public bool ShowTitle
		{
			get
			{
				object val = ViewState[ShowTitleID];
				return val is bool ? (bool)val : true; 
			}
			set 
			{ 
                ViewState[ShowTitleID] = value; 
			}
		}
        
		/// <summary>
		///		 Determines whether the ShowMonthDropDown appears in the WebCalendar
		/// </summary>
		[
            DefaultValue(true)
			,LocalizedDescription("LD_CalendarLayout_ShowMonthDropDown")
            , NotifyParentProperty( true )
		]
		public bool ShowMonthDropDown
		{
			get 
			{
				object val = ViewState[ShowMonthDropDownID];
                return val is bool ? (bool)val : true;
			}
			set 
			{
                ViewState[ShowMonthDropDownID] = value;
			}
		}
        
		/// <summary>
		///		 Determines whether the ShowYearDropDown appears in the WebCalendar
		/// </summary>
		[
			DefaultValue(true)
			,LocalizedDescription("LD_CalendarLayout_ShowYearDropDown")
            , NotifyParentProperty( true )
		]
		public bool ShowYearDropDown
		{
			get
			{
				object val = ViewState[ShowYearDropDownID];
				return val is bool ? (bool)val : true;
			}
			set 
			{
				ViewState[ShowYearDropDownID] = value; 
			}
		}

		/// <summary>
		///		 Determines whether the Footer is displayed at the bottom of the date picker.
		/// </summary>
		/// <remarks>Set the ShowFooter property to false to hide the footer. This will also hide the TodaysDateLink tag.</remarks>
		[
			DefaultValue(true),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_ShowFooter")
		]
		public bool ShowFooter
		{
			get
			{
				object val = ViewState[ShowFooterID];
				return val is bool ? (bool)val : true; 
			}
			set
			{
				ViewState[ShowFooterID] = value; 
			}
		}
        
		/// <summary>
		///		Indicates whether the user is allowed to change the value of the date picker.
		/// </summary>
		/// <remarks>If the <b>ReadOnly</b> property is set to true, the value of the text box cannot be edited by the user. If this property is 
		/// set to false (default value), the user can change the value of the text box. 
		/// However, changes implemented with the control’s event handlers will always work properly conversely to the client-side operations, which will fail.
		/// </remarks>
		[
            NotifyParentProperty( true ),
			DefaultValue(false)
			,LocalizedDescription("LD_CalendarLayout_ReadOnly")		
		]
		public bool ReadOnly
		{
			get 
			{
				object val = ViewState[ReadOnlyID];
				return val is bool ? (bool)val : false; 
			}
			set 
			{
				ViewState[ReadOnlyID] = value; 
			}
		}
        
		/// <summary>
		///		 Determines whether the user is allowed to select a null value in the calendar. Default value is true.
		/// </summary>
		[
            DefaultValue( true )
			,LocalizedDescription("LD_CalendarLayout_AllowNull")
            , NotifyParentProperty( true )
		]
		public bool AllowNull
		{
			get 
			{
				object val = ViewState[AllowNullID];
				// A missing key means null is allowed, which matches the DefaultValue(true)
				// attribute.
				return val is bool ? (bool)val : true; 
			}
			set
			{ 
                ViewState[AllowNullID] = value; 
			}
		}
        
		/// <summary>
		///		 Determines the month displayed in the next-previous navigation links rendered by WebDatePicker.
		/// </summary>
        ///<remarks> If set to member, clicking the next-previous links on the WebDatePicker will change the displayed month by whole months,
        ///maintaining the corresponding (previous) date’s month/day member. If the date member falls outside of the range of the new displayed month, the last 
        ///available day of of the new month will be selected. For example, if you are looking at July and you select the end-of-month date, August 31st; after 
        ///clicking the next month link, the 30th of September will be selected.
        ///<br /><br />If set to perior, clicking the next-previous links will change the displayed month by 30-31 day intervals (depending on the displayed month) maintaining the date’s day member.
        ///In the above example, using this option, the date selected will be 31st of August.</remarks>
		[
			DefaultValue(false)
			,LocalizedDescription("LD_CalendarLayout_ChangeMonthToDateClicked")
            , NotifyParentProperty( true )
		]
		public bool ChangeMonthToDateClicked
		{
			get 
			{
				object val = ViewState[ChangeMonthToDateClickedID];
				return val is bool ? (bool)val : false; 
			}
			set 
			{
				ViewState[ChangeMonthToDateClickedID] = value; 
			}
		}        
       
		/// <summary>
		///		 Gets/sets the format of the days(of week) that are displayed.
		/// </summary>
		///<remarks>The DayNameFormat property allows you to set or retrieve the format of the --NAME-- row, which typically displays the days of the week, in the WebCalendar control. 
		/// The value of this property must be one of the possible values of the DayNameFormat enum.</remarks>
		[
            NotifyParentProperty( true ),
			DefaultValue(DayNameFormat.Short)
			,LocalizedDescription("LD_CalendarLayout_DayNameFormat")
		]
		public DayNameFormat DayNameFormat
		{
			get
			{
				object val = ViewState[DayNameFormatID];
				return val is DayNameFormat ? (DayNameFormat)val : DayNameFormat.Short; 
			}
			set
			{
				ViewState[DayNameFormatID] = value; 
			}
		}
        
		/// <summary>
		///		 Allows setting or getting of days be visible.
		/// </summary>
		[
			DefaultValue(VisibleDays.AllDays),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_VisibleDayNames")
		]
		public VisibleDays VisibleDayNames
		{
			get
			{
				object val = ViewState[VisibleDayNamesID];
				return val is VisibleDays ? (VisibleDays)val : VisibleDays.AllDays;
			}
			set
			{
				ViewState[VisibleDayNamesID] = value; 
			}
		}

		
		/// <summary>
		///		 Gets/sets which day is rendered as the first day in each week in the WebCalendar.
		/// </summary>
		[
            NotifyParentProperty( true ),
			DefaultValue(FirstDayOfWeek.Default)
			,LocalizedDescription("LD_CalendarLayout_FirstDayOfWeek")
		]
		public FirstDayOfWeek FirstDayOfWeek
		{
			get
			{
				object val = ViewState[FirstDayOfWeekID];
				return val is FirstDayOfWeek ? (FirstDayOfWeek) val : FirstDayOfWeek.Default;
			}
			set
			{
				ViewState[FirstDayOfWeekID] = value; 
			}
		}
       
		/// <summary>
		///		 Determines the format of the next and previous links.
		/// </summary>
		[
			DefaultValue(NextPrevFormat.CustomText),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_NextPrevFormat")
		]
		public NextPrevFormat NextPrevFormat
		{
			get
			{
				object val = ViewState[NextPrevFormatID];
				return val is NextPrevFormat ? (NextPrevFormat)val : NextPrevFormat.CustomText; 
			}
			set
			{
				ViewState[NextPrevFormatID] = value; 
			}
		}
        
        /// <summary>
		///		Defines the display of the lines, which are visually separating the grid cells.
		/// </summary>
        ///<remarks>The ShowGridLines allows you to set or retrieve the use of grid lines in the table cells. This value must be one of the possible values of the GridLinesType enum.</remarks>
		[
            NotifyParentProperty( true ),
			DefaultValue(GridLinesType.None)
			,LocalizedDescription("LD_CalendarLayout_ShowGridLines")
		]
		public GridLinesType ShowGridLines
		{
			get
			{				
				object val = ViewState[ShowGridLinesID];
				return val is GridLinesType ? (GridLinesType)val : GridLinesType.None;
			}
			set
			{
				ViewState[ShowGridLinesID] = value; 
			}
		}

		/// <summary>
		///		 Determines the format of the month and year title.
		/// </summary>
		[
			DefaultValue(TitleFormat.MonthYear),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_TitleFormat")
		]
		public TitleFormat TitleFormat
		{
			get
			{
				object val = ViewState[TitleFormatID];
				return val is TitleFormat ? (TitleFormat)val : TitleFormat.MonthYear; 
			}
			set
			{
				ViewState[TitleFormatID] = value; 
			}
		}

		/// <summary>
		///		 Sets the color for the grid lines.
		/// </summary>
		[
			DefaultValue(typeof(Color), ""),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_GridLineColor")
		]		
        public Color GridLineColor
		{
			get
			{
				object val = ViewState[GridLineColorID];
				return val is Color ? (Color)val : Color.Empty; 
			}
			set
			{
				ViewState[GridLineColorID] = value;
			}
		}
        
		[
			DefaultValue(typeof(Unit), ""),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_MonthSelectorWidth")
		]
		public Unit MonthSelectorWidth
		{
			get 
			{			
				object val = ViewState[MonthSelectorWidthID];
				return val is Unit ? (Unit)val : Unit.Empty ; 
			}
			set 
			{		
                ViewState[MonthSelectorWidthID] = value; 
            }
		}
        
		[
			DefaultValue(typeof(Unit), ""),
            NotifyParentProperty( true )
			,LocalizedDescription("LD_CalendarLayout_YearSelectorWidth")
		]
		public Unit YearSelectorWidth
		{
			get 
			{
				object val = ViewState[YearSelectorWidthID];
				return val is Unit ? (Unit)val : Unit.Empty ;
			}
			set 
			{	
                ViewState[YearSelectorWidthID] = value; 
			}			
		}
		
        /// <summary>
		///		 Gets a reference to a Style instance defining the appearance of the table cells of the header, the day header and the --NAME-- (days of week) rows. 
		/// </summary>
		[
            NotifyParentProperty( true ),
            DesignerSerializationVisibility( DesignerSerializationVisibility.Content )
			,LocalizedDescription("LD_CalendarLayout_ControlStyle")
            , TypeConverter(typeof(ExpandableObjectConverter))
            , Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))
            , PersistenceMode( PersistenceMode.InnerProperty )
        ]
        public Style CalendarStyle
        {
            get 
            {                         
                // Styles are created lazily so that unused styles add nothing to view state. A
                // style created after tracking starts tracks from birth, because CreateStyle
                // passes isTrackingViewState.
                if( null == this.calendarStyle )
                    this.calendarStyle = CreateStyle();

                return this.calendarStyle;
            }
        }

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		protected bool ShouldSerializeCalendarStyle( ) // called by code gen.
		{
			// The calendar style is the only one checked and reset with the extra true argument.
			// HasData and Reset use the same flag for it.
			return Style.HasData( calendarStyle, true );
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		public void ResetCalendarStyle( ) // called by property browser.
		{
			if ( calendarStyle != null )
			{
				// Reset(true) is the Style overload. The other styles are cast to the WebControls
				// base and reset through its parameterless Reset.
				calendarStyle.Reset( true );
				this.UpdateDesigner( );
			}
		}

        /// <summary>
		///		 Style of the day header cells.
		/// </summary>
		[            
            NotifyParentProperty( true ),
            PersistenceMode( PersistenceMode.InnerProperty ),
            DesignerSerializationVisibility( DesignerSerializationVisibility.Content )
			,LocalizedDescription("LD_CalendarLayout_DayHeaderStyle")
            , TypeConverter(typeof(ExpandableObjectConverter))
            , Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))
		]
		public Style DayHeaderStyle
		{
			get 
			{                
                if( null == this.dayHeaderStyle )
					this.dayHeaderStyle = CreateStyle();

				return this.dayHeaderStyle; 
			}
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		protected bool ShouldSerializeDayHeaderStyle( ) // called by code gen.
		{
			return Style.HasData( dayHeaderStyle );
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		public void ResetDayHeaderStyle( ) // called by property browser.
		{
			if ( dayHeaderStyle != null )
			{
				((System.Web.UI.WebControls.Style)dayHeaderStyle).Reset( );
				this.UpdateDesigner( );
			}
		}

		/// <summary>
		///		 Style for the regular day CalendarCells.
		/// </summary>
		[       
            NotifyParentProperty( true ),
            PersistenceMode( PersistenceMode.InnerProperty ),
            DesignerSerializationVisibility( DesignerSerializationVisibility.Content )
			,LocalizedDescription("LD_CalendarLayout_DayStyle")
            , TypeConverter(typeof(ExpandableObjectConverter))
            , Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))
		]
        public Style DayStyle
        {
            get 
            { 
                if( null == dayStyle )
                    dayStyle = CreateStyle( );

                return dayStyle;
            }
        }

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		protected bool ShouldSerializeDayStyle( ) // called by code gen.
		{
			return Style.HasData( dayStyle );
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		public void ResetDayStyle( ) // called by property browser.
		{
			if ( dayStyle != null )
			{
				((System.Web.UI.WebControls.Style)dayStyle).Reset( );
				this.UpdateDesigner( );
			}
		}

		/// <summary>
		///		 Style for the navigation controls.
		/// </summary>
		[
            NotifyParentProperty( true ),
            PersistenceMode( PersistenceMode.InnerProperty ),
            DesignerSerializationVisibility( DesignerSerializationVisibility.Content )
			,LocalizedDescription("LD_CalendarLayout_NextPrevStyle")
            , TypeConverter(typeof(ExpandableObjectConverter))
            , Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))
		]
		public Style NextPrevStyle
		{
			get 
            {                 
                if( null == nextPrevStyle )
					nextPrevStyle = CreateStyle();

				return nextPrevStyle;
			}
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		protected bool ShouldSerializeNextPrevStyle( ) // called by code gen.
		{
			return Style.HasData( nextPrevStyle );
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		public void ResetNextPrevStyle( ) // called by property browser.
		{
			if ( nextPrevStyle != null )
			{
				((System.Web.UI.WebControls.Style)nextPrevStyle).Reset( );
				this.UpdateDesigner( );
			}
		}

		/// <summary>
		///		 Style for the days that are not part of the visible month.
		/// </summary>
		[
            NotifyParentProperty( true ),
            PersistenceMode( PersistenceMode.InnerProperty ),
            DesignerSerializationVisibility( DesignerSerializationVisibility.Content )
			,LocalizedDescription("LD_CalendarLayout_OtherMonthDayStyle")
            , TypeConverter(typeof(ExpandableObjectConverter))
            , Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))
		]
		public Style OtherMonthDayStyle
		{
			get
			{			    
                if( null == otherMonthDayStyle )
					otherMonthDayStyle = CreateStyle( );

				return otherMonthDayStyle;
			}
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		protected bool ShouldSerializeOtherMonthDayStyle( ) // called by code gen.
		{
			return Style.HasData( otherMonthDayStyle );
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		public void ResetOtherMonthDayStyle( ) // called by property browser.
		{
			if ( otherMonthDayStyle != null )
			{
				((System.Web.UI.WebControls.Style)otherMonthDayStyle).Reset( );
				this.UpdateDesigner( );
			}
		}

        /// <summary>
		///		 Style of the CalenderCell containing the selected date.
		/// </summary>
		[
            NotifyParentProperty( true ),
            PersistenceMode( PersistenceMode.InnerProperty ),
            DesignerSerializationVisibility( DesignerSerializationVisibility.Content )
			,LocalizedDescription("LD_CalendarLayout_SelectedDayStyle")
            , TypeConverter(typeof(ExpandableObjectConverter))
            , Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))
		]
		public Style SelectedDayStyle
		{
			get
			{
				if( null == selectedDayStyle )
					selectedDayStyle = CreateStyle( );

				return selectedDayStyle;
			}
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		protected bool ShouldSerializeSelectedDayStyle( ) // called by code gen.
		{
			return Style.HasData( selectedDayStyle );
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		public void ResetSelectedDayStyle( ) // called by property browser.
		{
			if ( selectedDayStyle != null )
			{
				((System.Web.UI.WebControls.Style)selectedDayStyle).Reset( );
				this.UpdateDesigner( );
			}
		}

		/// <summary>
		///		 Style for the calendar title.
		/// </summary>
		[
            NotifyParentProperty( true ),
            PersistenceMode( PersistenceMode.InnerProperty ),
            DesignerSerializationVisibility( DesignerSerializationVisibility.Content )
			,LocalizedDescription("LD_CalendarLayout_TitleStyle")
            , TypeConverter(typeof(ExpandableObjectConverter))
            , Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))
		]
		public Style TitleStyle
		{
			get
			{			 			    
                if( null == titleStyle )
					titleStyle = CreateStyle( );
	
				return titleStyle;
			}
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		protected bool ShouldSerializeTitleStyle( ) // called by code gen.
		{
			return Style.HasData( titleStyle );
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		public void ResetTitleStyle( ) // called by property browser.
		{
			if ( titleStyle != null )
			{
				((System.Web.UI.WebControls.Style)titleStyle).Reset( );
				this.UpdateDesigner( );
			}
		}

		/// <summary>
		///		 Style of the CalendarCell containing today's date.
		/// </summary>
		[
            NotifyParentProperty( true ),
            PersistenceMode( PersistenceMode.InnerProperty ),
            DesignerSerializationVisibility( DesignerSerializationVisibility.Content )
			,LocalizedDescription("LD_CalendarLayout_TodayDayStyle")
            , TypeConverter(typeof(ExpandableObjectConverter))
            , Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))
		]
		public Style TodayDayStyle
		{
			get
			{			
                if( null == todayDayStyle )
					todayDayStyle = CreateStyle( );

                return todayDayStyle;
			}
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		protected bool ShouldSerializeTodayDayStyle( ) // called by code gen.
		{
			return Style.HasData( todayDayStyle );
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		public void ResetTodayDayStyle( ) // called by property browser.
		{
			if ( todayDayStyle != null )
			{
				((System.Web.UI.WebControls.Style)todayDayStyle).Reset( );
				this.UpdateDesigner( );
			}
		}

		/// <summary>
		///		 Style of the days that are on weekend.
		/// </summary>
		[
            NotifyParentProperty( true ),
            PersistenceMode( PersistenceMode.InnerProperty ),
            DesignerSerializationVisibility( DesignerSerializationVisibility.Content )
			,LocalizedDescription("LD_CalendarLayout_WeekendDayStyle")
            , TypeConverter(typeof(ExpandableObjectConverter))
            , Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))
		]
		public Style WeekendDayStyle
		{
			get 
			{
                if( null == weekendDayStyle )
					weekendDayStyle = CreateStyle( );

                return weekendDayStyle;
			}
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		protected bool ShouldSerializeWeekendDayStyle( ) // called by code gen.
		{
			return Style.HasData( weekendDayStyle );
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		public void ResetWeekendDayStyle( ) // called by property browser.
		{
			if ( weekendDayStyle != null )
			{
				((System.Web.UI.WebControls.Style)weekendDayStyle).Reset( );
				this.UpdateDesigner( );
			}
		}

		/// <summary>
		///		 Style of the footer area.
		/// </summary>
		[
            NotifyParentProperty( true ),
            PersistenceMode( PersistenceMode.InnerProperty ),
            DesignerSerializationVisibility( DesignerSerializationVisibility.Content )
			,LocalizedDescription("LD_CalendarLayout_FooterStyle")
            , TypeConverter(typeof(ExpandableObjectConverter))
            , Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))
		]
		public Style FooterStyle
		{
			get
			{
                if( null == footerStyle )
					footerStyle = CreateStyle( );

                return footerStyle;
			}
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		protected bool ShouldSerializeFooterStyle( ) // called by code gen.
		{
			return Style.HasData( footerStyle );
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		public void ResetFooterStyle( ) // called by property browser.
		{
			if ( footerStyle != null )
			{
				((System.Web.UI.WebControls.Style)footerStyle).Reset( );
				this.UpdateDesigner( );
			}
		}

		/// <summary>
		///		 Style of the Month and Year drop downs.
		/// </summary>
		[
            NotifyParentProperty( true ),
            PersistenceMode( PersistenceMode.InnerProperty ),
            DesignerSerializationVisibility( DesignerSerializationVisibility.Content )
			,LocalizedDescription("LD_CalendarLayout_DropDownStyle")
            , TypeConverter(typeof(ExpandableObjectConverter))
            , Editor("Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb", typeof(UITypeEditor))
		]
		public Style DropDownStyle
		{
			get
			{
				if ( null == dropDownStyle )		
					dropDownStyle = CreateStyle( );

				return dropDownStyle;
			}
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		protected bool ShouldSerializeDropDownStyle( ) // called by code gen.
		{
			return Style.HasData( dropDownStyle );
		}

        [ EditorBrowsable( EditorBrowsableState.Advanced ) ]
		public void ResetDropDownStyle( ) // called by property browser.
		{
			if ( dropDownStyle != null )
			{
				((System.Web.UI.WebControls.Style)dropDownStyle).Reset( );
				this.UpdateDesigner( );
			}
		}
        
        /// <summary>
		///		Returns a string representation of the properties set on the CalendarLayout object.
		/// </summary>
		public override string ToString()
		{
            // The text is empty when the layout has no data or the resource is missing. The
            // property grid shows this value as the collapsed summary.
            string result = string.Empty;
			if ( this.HasData( ) )
			{
                try
                {
                    // A missing resource leaves the result empty instead of throwing.
                    result = SR.GetString("ToString_HasData");
                }
                catch (System.Resources.MissingManifestResourceException)
                {

                }
			}

			return result;        
		}
       
        internal bool HasData( )
        {
            // Dates are compared by day, so a time part does not count as a change. These reads go
            // through the public getters, so design-time and owner rules apply. For example,
            // SelectedDate may read as today when AllowNull is false.
            if ( ! EqualDay( DateTime.MinValue, VisibleMonth ) ||
				! EqualDay( MaxDateDef, MaxDate ) || 
				! EqualDay( DateTime.MinValue, MinDate ) || 
                ! EqualDay( DateTime.MinValue, SelectedDate ) ||
                CellPadding != CellPaddingDef ||
                CellSpacing != CellSpacingDef ||
                !NextMonthText.Equals( NextMonthTextDef ) ||
                !PrevMonthText.Equals( PrevMonthTextDef ) ||
                !FooterFormat.Equals( FooterFormatDef ) ||
                NextMonthImageUrl.Length > 0 ||
                PrevMonthImageUrl.Length > 0 ||
                DayNameFormat != DayNameFormat.Short ||
                FirstDayOfWeek != FirstDayOfWeek.Default ||
                DropDownYearsNumber != DropDownYearsNumberDef ||
                TitleFormat != TitleFormat.MonthYear ||
                NextPrevFormat != NextPrevFormat.CustomText ||
			    ShowGridLines != GridLinesType.None ||			    
				ReadOnly != false||
			    ShowMonthDropDown != true||
				AllowNull != true ||
			    ShowNextPrevMonth != true ||
				ShowYearDropDown != true ||
			    ShowTitle != true ||
                ( ! this.GridLineColor.IsEmpty ) ||
                Style.HasData( calendarStyle, true ) ||
                Style.HasData( dayHeaderStyle ) ||
                Style.HasData( dayStyle ) ||
                Style.HasData( weekendDayStyle ) ||
                Style.HasData( todayDayStyle ) ||
                Style.HasData( selectedDayStyle ) ||
                Style.HasData( titleStyle ) ||
                Style.HasData( otherMonthDayStyle ) ||
                Style.HasData( dropDownStyle ) ||
                Style.HasData( footerStyle ) ||
                Style.HasData( nextPrevStyle ) )
                return true;

            return false;
        }
		
        /// <summary>
		///		 Reset all properties and styles of the layout
		/// </summary>
		public void Reset() 
		{
			Reset( true );
		}
		
        /// <summary>
		///		 Reset all properties and styles of the layout
		/// </summary>
		public void ResetAppearance() 
		{
			Reset( false );
		}

		/// <summary>
		/// all=true clears the whole bag, including the dates and AllowNull. all=false removes only
		/// keys "A" to "M" (the display settings). Both paths reset every style that has been
		/// created.
		/// </summary>
		void Reset( bool all)
		{  
			// With no bag there is nothing to clear, and the method returns before the styles are
			// reset. Styles created lazily without a bag keep their values.
			if( null == viewState )
				return;
			
            if( all )
            {
                // Clear drops the entries, including the dates, so every getter falls back to its
                // default.
                viewState.Clear();            
            }
            else
            {
                const char start = 'A';
                const char end = 'M';

                // i walks the character codes from 'A' to 'M' inclusive, so this is 13
                // single-letter keys.
                for( int i = start; i <= end; i++)
                {
                    string temp = ((char)i).ToString();
					// Removing only keys that are present avoids touching entries that were never
					// set.
					if( null != ViewState[temp] )
                        ViewState.Remove( temp );
                }
            }
                         
            if ( calendarStyle != null )
                calendarStyle.Reset( true );

            if ( dayHeaderStyle != null )
				((System.Web.UI.WebControls.Style)dayHeaderStyle).Reset( );

            if ( dayStyle != null )
				((System.Web.UI.WebControls.Style)dayStyle).Reset( );

            if ( weekendDayStyle != null )
				((System.Web.UI.WebControls.Style)weekendDayStyle).Reset( );

            if ( todayDayStyle != null )
				((System.Web.UI.WebControls.Style)todayDayStyle).Reset( );

			if ( selectedDayStyle != null )
				((System.Web.UI.WebControls.Style)selectedDayStyle).Reset( );
            
            if ( titleStyle != null )
				((System.Web.UI.WebControls.Style)titleStyle).Reset( );

            if ( otherMonthDayStyle != null )
				((System.Web.UI.WebControls.Style)otherMonthDayStyle).Reset( );

            if ( dropDownStyle != null )
				((System.Web.UI.WebControls.Style)dropDownStyle).Reset( );

            if ( footerStyle != null )
				((System.Web.UI.WebControls.Style)footerStyle).Reset( );
            
            if ( nextPrevStyle != null )
				((System.Web.UI.WebControls.Style)nextPrevStyle).Reset( );
		}

		/// <summary>
		/// Checks whether given dates are equal.            
		/// </summary>
		/// <param name="d1">Date1 to compare</param>
		/// <param name="d2">Date2 to compare</param>
		/// <returns>True/false</returns>
		internal static bool EqualDay(DateTime d1, DateTime d2)
		{
			// This compares the day, month and year only. The time of day and DayOfWeek are
			// ignored.
			return d1.Day == d2.Day && EqualMonth( d1, d2 );
		}

		/// <summary>
		/// Checks whether given months are equal.
		/// </summary>
		/// <param name="d1">Date1 to compare</param>
		/// <param name="d2">Date2 to compare</param>
		/// <returns>True/false</returns>
		internal static bool EqualMonth(DateTime d1, DateTime d2)
		{
			return d1.Month == d2.Month && d1.Year == d2.Year;
		}
		
        internal bool IsDefault
        {           
            // Default mode applies before tracking starts, without a calendar, or at design time.
            // In this mode SelectedDate does not substitute today, and VisibleMonth returns its
            // raw stored value.
            get { return false == this.isTrackingViewState || null == this.calendar || this.calendar.IsDesign; }
        }
        
		internal void UpdateDesigner( )
		{
			// This notifies the designer of the calendar under the "Layout" property name, so a
			// reset shows up in the property grid.
			Style.UpdateDesigner( calendar, "Layout" );	
		}

		private Style CreateStyle( )
		{
			// The style inherits the current tracking state, so a style created after
			// TrackViewState still records changes for SaveViewState.
			Style s = new Style( this.isTrackingViewState );
			s.SetDesignerOwner( this.calendar, "Layout" );

			return s;
		}

        [Browsable(false),DesignerSerializationVisibility ( DesignerSerializationVisibility.Hidden ) ]
        protected StateBag ViewState 
        {
            get 
            {
                if( null == viewState)
                {
                    // false makes the key lookup case-sensitive, so "A1" and "a1" are different
                    // keys. Tracking starts at once when this object already tracks, so values set
                    // from now on are saved.
                    viewState = new StateBag( false );
                    if( isTrackingViewState )
                        ((IStateManager)viewState).TrackViewState();                    
                }

                return viewState;
            }
        }

        bool IStateManager.IsTrackingViewState 
        {
            get { return isTrackingViewState; }
        }
    
        void IStateManager.LoadViewState( object savedState )
        {
            // An array is the form written when any style has state. A bare object is the form
            // written when only the bag had data. Both shapes come from SaveViewState.
            if( savedState is object[] )
            {
                object[] state = (object[])savedState;

                // if vs exists then load from bag's state 
                // instead of loading from the array directly.
                // bcoz vs is created using the of the any property of the layout
                // that might either come through ctor or might get set externally.
                // it has more precedene than to load internal array.
                // 
                object vs;
                // The slot order must match SaveViewState: bag, calendar, day header, day,
                // next/prev, selected, title, today, weekend, footer, drop-down, other month. A
                // shorter array means the trailing styles had no state.
                int i = 0;

                if( state.Length > i && null != (vs = state[i]) ) 
                    ((IStateManager)ViewState).LoadViewState( vs );
			    
                i++;
                // Going through the property creates the style on demand, so saved style state is
                // never dropped because the field was null.
                if( state.Length > i && null != (vs = state[i]) ) 
                    ((IStateManager)CalendarStyle).LoadViewState( vs );
			    
                i++;
                if( state.Length > i && null != (vs = state[i]) ) 
                    ((IStateManager)DayHeaderStyle).LoadViewState( vs );
			    
                i++;
                if( state.Length > i && null != (vs = state[i]) ) 
                    ((IStateManager)DayStyle).LoadViewState( vs );
			    
                i++;
                if( state.Length > i && null != (vs = state[i]) ) 
                    ((IStateManager)NextPrevStyle).LoadViewState( vs );
			    
                i++;
                if( state.Length > i && null != (vs = state[i]) ) 
                    ((IStateManager)SelectedDayStyle).LoadViewState( vs );
			    
                i++;
                if( state.Length > i && null != (vs = state[i]) ) 
                    ((IStateManager)TitleStyle).LoadViewState( vs );
			    
                i++;
                if( state.Length > i && null != (vs = state[i]) ) 
                    ((IStateManager)TodayDayStyle).LoadViewState( vs );
			    
                i++;
                if( state.Length > i && null != (vs = state[i]) ) 
                    ((IStateManager)WeekendDayStyle).LoadViewState( vs );
			    
                i++;
                if( state.Length > i && null != (vs = state[i]) ) 
                    ((IStateManager)FooterStyle).LoadViewState( vs );
			    
                i++;
                if( state.Length > i && null != (vs = state[i]) ) 
                    ((IStateManager)DropDownStyle).LoadViewState( vs );
			    
                i++;
                if( state.Length > i && null != (vs = state[i]) ) 
                    ((IStateManager)OtherMonthDayStyle).LoadViewState( vs );
			}
			else if( savedState != null )
			{
                ((IStateManager)ViewState).LoadViewState( savedState );			    
			}
		}

        object IStateManager.SaveViewState()
        {
            // Twelve slots, one for the bag and one per style. The order is the contract with
            // LoadViewState.
            object[] bag = new object[12];
            int bagLength = 0;

            bag[bagLength++] = null == viewState ? null :((IStateManager )viewState).SaveViewState();
            bag[bagLength++] = null == calendarStyle ? null :((IStateManager )calendarStyle).SaveViewState();
            bag[bagLength++] = null == dayHeaderStyle ? null :((IStateManager )dayHeaderStyle).SaveViewState();
            bag[bagLength++] = null == dayStyle ? null :((IStateManager )dayStyle).SaveViewState();
            bag[bagLength++] = null == nextPrevStyle ? null :((IStateManager )nextPrevStyle).SaveViewState();
            bag[bagLength++] = null == selectedDayStyle ? null :((IStateManager )selectedDayStyle).SaveViewState();
            bag[bagLength++] = null == titleStyle ? null :((IStateManager )titleStyle).SaveViewState();
            bag[bagLength++] = null == todayDayStyle ? null :((IStateManager )todayDayStyle).SaveViewState();
            bag[bagLength++] = null == weekendDayStyle ? null :((IStateManager )weekendDayStyle).SaveViewState();
            bag[bagLength++] = null == footerStyle ? null :((IStateManager )footerStyle).SaveViewState();
            bag[bagLength++] = null == dropDownStyle ? null :((IStateManager )dropDownStyle).SaveViewState();
            bag[bagLength++] = null == otherMonthDayStyle ? null :((IStateManager )otherMonthDayStyle).SaveViewState();

            // trim the trailing nulls in the array to keep the state compact.
            while( --bagLength >= 0 )
            {
                // This scans back from the last slot to the last non-null entry. Example: only
                // slots 0 and 3 are set, so bagLength ends at 3 and the result has 4 entries.
                if( bag[bagLength] != null )
                    break;
            }

            // When only slot 0 is set, or nothing at all, the bag state or null is returned
            // without an array. LoadViewState handles a non-array value as bag state.
            if( bagLength <= 0 )
                return bag[0];
            
            // Copying into an exact-length array keeps the trailing nulls out of the page's view
            // state.
            object[] result = new object[++bagLength]; 
            while( --bagLength >= 0 )
                result[bagLength] = bag[bagLength];

            return result;
        }
        
        void IStateManager.TrackViewState ()
        {
            // The flag is set first, so styles and the bag created later start tracking through
            // CreateStyle and the ViewState getter.
            isTrackingViewState = true;

            // Without a bag, only the existing styles below are told to track. Styles created
            // after this point track through the flag.
            if( null != viewState )
                ((IStateManager)viewState).TrackViewState();

            // Only styles that already exist are told to track. Calling the style getters here
            // would create every style.
            if( calendarStyle != null )
                ((IStateManager)calendarStyle).TrackViewState();

            if( dayHeaderStyle != null )
                ((IStateManager)DayHeaderStyle).TrackViewState( );

            if( dayStyle != null )
                ((IStateManager)DayStyle).TrackViewState( );

            if( nextPrevStyle != null )
                ((IStateManager)NextPrevStyle).TrackViewState();

            if( otherMonthDayStyle != null )
                ((IStateManager)OtherMonthDayStyle).TrackViewState();

            if( selectedDayStyle != null )
                ((IStateManager)selectedDayStyle).TrackViewState();

            if( titleStyle != null )
                ((IStateManager)TitleStyle).TrackViewState();

            if( todayDayStyle != null )
                ((IStateManager)TodayDayStyle).TrackViewState();

            if( weekendDayStyle != null )
                ((IStateManager)WeekendDayStyle).TrackViewState();

            if( footerStyle != null )
                ((IStateManager)footerStyle).TrackViewState();

            if( dropDownStyle != null )
                ((IStateManager)dropDownStyle).TrackViewState();
        }       
       
	}
}
