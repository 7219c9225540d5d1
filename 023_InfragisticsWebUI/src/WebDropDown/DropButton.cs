namespace Infragistics.WebUI.WebDropDown
{
	using System;
	using System.Collections;
	using Infragistics.WebUI.Shared;
	using System.Drawing.Design;
	using System.Resources;
	using System.Web.UI;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using Infragistics.WebUI.Design;

	/// <summary>
	/// Defines the properities of the drop buttom.
	/// </summary>
	public class DropButton : IStateManager
	{
		#region DropButton Constructors
        /// <summary>
        /// Creates a new DropButton instance.
        /// </summary>
        public DropButton()
        {
        }
		#endregion // DropButton Constructors

		#region DropButton Private Data Members
        internal const String DefImageUp			= "/ig_common/images/igsch_xpblueup.gif";

        internal const String DefImageDown		= "/ig_common/images/igsch_xpbluedn.gif";

		const string StyleEditor = "Infragistics.WebUI.Design.StyleEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";
		
		private Style				    style		= null;
		private Style				    hoverStyle  = null;
		internal object					owner		= null;
		#endregion // DropButton Private Data Members

		#region Public Properties
		/// <summary>
		/// Gets or sets a URL for the image to display when the drop button button is in its default state.
		/// </summary>
		[LocalizedCategory("LC_Images")]
		[LocalizedDescription("LD_DropButton_P_ImageUrl1")]
        [Editor(typeof(FilePathUIEditor), typeof(UITypeEditor))]
		[DefaultValue( DefImageUp )]
        [NotifyParentProperty(true)]
		public String ImageUrl1
		{
			get 
			{
				if ( ViewState["ImageUrl1"] == null )
					return DefImageUp;

				return (String)ViewState["ImageUrl1"]; 
			}
			set
			{
				ViewState["ImageUrl1"] = value;
			}
		}
		/// <summary>
		/// Gets or sets a URL for the image to display when the drop button is in its active/dropped state.
		/// </summary>
		[LocalizedCategory("LC_Images")]
		[LocalizedDescription("LD_DropButton_P_ImageUrl2")]
		[Editor(typeof(FilePathUIEditor), typeof(UITypeEditor))]
		[DefaultValue( DefImageDown )]
        [NotifyParentProperty(true)]
		public String ImageUrl2
		{
			get 
			{
				if ( ViewState["ImageUrl2"] == null )
					return DefImageDown;

				return (String)ViewState["ImageUrl2"]; 
			}
			set
			{
				ViewState["ImageUrl2"] = value;
			}
		}
		
		/// <summary>
		/// Returns or indicaites the style to apply to the buttons.
		/// </summary>		
		[LocalizedDescription("LD_DropButton_P_Style")]
		[NotifyParentProperty(true)]
		[Editor(StyleEditor, typeof(UITypeEditor))]
		[PersistenceMode( PersistenceMode.InnerProperty )]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Style Style
		{
			get
			{
				if ( this.style == null )
				{
					this.style = new Style();

					if ( IsTrackingViewState )
						((IStateManager)this.style).TrackViewState();
				}
				
				return this.style;
			}
			set
			{
				this.style = value;

				if ( IsTrackingViewState && this.style != null )
					((IStateManager)this.style).TrackViewState();
			}
		}
		/// <summary>
		/// Returns a value indicating whether the Style property should be persisted.
		/// This method is used when in the Visual Studio .Net designer.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeStyle()
		{
			return Style.HasData(this.style);
		}
		/// <summary>
		/// Resets all property values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetStyle()
		{
			if ( style != null )
			{
				style.Reset();

				// request that the designer update
				UpdateDesigner();
			}
		}
		/// <summary>
		/// Returns or indicaites the hover style to apply.
		/// </summary>	
		[Editor(StyleEditor, typeof(UITypeEditor))]
		[NotifyParentProperty(true)]
		[LocalizedDescription("LD_DropButton_P_HoverStyle")]
		[DefaultValue(null)]
		[PersistenceMode( PersistenceMode.InnerProperty )]
		[TypeConverter(typeof(ExpandableObjectConverter))]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Style HoverStyle
		{
			get
			{
				if ( this.hoverStyle == null )
				{
					this.hoverStyle = new Style();

					if ( IsTrackingViewState )
						((IStateManager)this.hoverStyle).TrackViewState();
				}
				
				return this.hoverStyle;
			}
			set
			{
				this.hoverStyle = value;

				if ( IsTrackingViewState && this.hoverStyle != null )
					((IStateManager)this.hoverStyle).TrackViewState();
			}
		}
		/// <summary>
		/// Returns a value indicating whether the HoverStyle property should be persisted.
		/// This method is used when in the Visual Studio .Net designer.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		protected bool ShouldSerializeHoverStyle()
		{
			return Style.HasData(this.hoverStyle);
		}
		/// <summary>
		/// Resets all property values.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetHoverStyle()
		{
			if ( hoverStyle != null )
			{
				hoverStyle.Reset();

				// request that the designer update
				UpdateDesigner();
			}
		}

        /// <summary>
        /// Overridden. Returns a string representation of this object instance.
        /// </summary>
        /// <returns>System.String</returns>
        public override string ToString()
        {
			String ret = String.Empty;
            
			if ( HasData() )
			{
			    try
			    {
				    ret = Infragistics.WebUI.Design.SR.GetString("ToString_HasData");
			    }
			    catch (System.Resources.MissingManifestResourceException)
			    {
			    }
			}
            return ret;
        }
        #endregion // Public Properties

		#region DropButton Internal/Private Methods

		internal bool HasData()
		{
			return !ImageUrl1.ToLower().Equals(DefImageUp.ToLower())
					|| !ImageUrl2.ToLower().Equals(DefImageDown.ToLower())
					|| Style.HasData( this.style )
					|| Style.HasData( this.hoverStyle );
		}

        /// <summary>
        /// Resets all property values.
        /// </summary>
        public void Reset()
        {
			if ( null != viewState )
				viewState.Clear();

			if ( null != style )
				style.Reset();

			if ( null != hoverStyle )
				hoverStyle.Reset();
        }
		
		
		
		internal void UpdateDesigner()
		{
			Style.UpdateDesigner( owner, "DropButton" );
		}

		#endregion // DropButton Internal/Private Methods

		#region IStateManager Members

		private bool					    isTrackingViewState		= false;
		private StateBag			        viewState				= null;

		/// <summary>
		/// Used internally.
		/// </summary>
		protected bool IsTrackingViewState
		{
			get { return this.isTrackingViewState; }
			set { this.isTrackingViewState = value; }
		}

		/// <summary>
		/// Used internally.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		protected StateBag ViewState 
		{
			get
			{
				if ( this.viewState == null )
				{
					this.viewState = new StateBag(false);

					if ( IsTrackingViewState )
						((IStateManager)this.viewState).TrackViewState();
				}

				return this.viewState;
			}
		}
		/// <summary>
		/// Used internally.
		/// </summary>
		internal void SetDirty()
		{
			if ( this.viewState != null )
			{
				ICollection keys = this.viewState.Keys;
				foreach (string key in keys)
					viewState.SetItemDirty(key, true);
			}
		}

		bool IStateManager.IsTrackingViewState
		{
			get { return IsTrackingViewState; }
		}

		void IStateManager.LoadViewState(object savedState)
		{
			object [] a = null;
			if ( savedState == null )
				return;

			a = (object[])savedState;

			if ( a[0] != null )
				((IStateManager)ViewState).LoadViewState( a[0] );

			if ( a[1] != null )
				((IStateManager)Style).LoadViewState( a[1] );

			if ( a[2] != null )
				((IStateManager)HoverStyle).LoadViewState( a[2] );
		}

		object IStateManager.SaveViewState()
		{
			object[] oState = new object[3];

			if ( this.viewState != null )
				oState[0] = ((IStateManager)viewState).SaveViewState();
			if ( this.style != null )
				oState[1] = ((IStateManager)Style).SaveViewState();
			if ( this.hoverStyle != null )
				oState[2] = ((IStateManager)HoverStyle).SaveViewState();
			
			return oState;
		}

		void IStateManager.TrackViewState()
		{
			IsTrackingViewState = true;
		
			if ( this.viewState != null )
			{
				((IStateManager)viewState).TrackViewState();
			}
			
			if ( this.style != null )
				((IStateManager)Style).TrackViewState();

			if ( this.hoverStyle != null )
				((IStateManager)HoverStyle).TrackViewState();
		}
		#endregion // IStateManager Members
	}

}
