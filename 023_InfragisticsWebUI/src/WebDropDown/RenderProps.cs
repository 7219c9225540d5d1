/*
 * Holds the state that the drop-down control and its renderers draw on. Simple settings live in
 * the view state, and each has a fixed default when unset. Styles, the drop button, expand effects
 * and client-side events are child objects created on demand; one created after tracking began
 * starts tracking at once, so its later changes persist. The view-state methods save and load the
 * view state plus four of these children as a five-slot array in a fixed order. CSS class names
 * are derived from the control name when no explicit class is set.
 */
using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using Infragistics.WebUI.Shared;

namespace Infragistics.WebUI.WebDropDown
{
	/// <summary>
	/// Description for RenderProps.
	/// </summary>
	internal class RenderProps: RenderPropsBase
	{
		/// <summary>
		/// Back-reference to the owning control, assigned by the WebDropDown constructor right
		/// after it creates this object.
		/// </summary>
		internal WebDropDown combo;
		private Infragistics.WebUI.Shared.Style style;
		
		private DropButton dropButton;
		private Infragistics.WebUI.Shared.Style panelStyle;
		private Infragistics.WebUI.Shared.Style editStyle;
		private PanelLayout panelLayout;
		internal bool demo0 = false;
		internal bool _showDesignTimeDropDown = false;

		private ExpandEffects expandEffects = null;
		private ClientSideEvents clientSideEvents = new ClientSideEvents();

		/// <summary>
		/// Creates the base style, expand effects, panel style and drop button up front; the edit
		/// style is left to its getter, which creates it on first use.
		/// </summary>
		internal RenderProps()
		{
			this.style = new Infragistics.WebUI.Shared.Style();
			this.ExpandEffects = new ExpandEffects(); 
			this.panelStyle = new Infragistics.WebUI.Shared.Style();
			this.dropButton = new DropButton();
		}

		internal ExpandEffects ExpandEffects
		{
			get { return this.expandEffects; }
			set { this.expandEffects = value; }
		}

		internal bool Editable
		{
			get 
			{ 
				// Unset reads as true, so the control is editable unless turned off; ShowDropDown
				// and ReadOnly default to false in the same way.
				object o = ViewState["Editable"]; 
				return (  null == o ) ? true : (bool)o;
			}
			set 
			{ 
				ViewState["Editable"] = value; 
			}
		}

		internal bool ShowDropDown
		{
			get 
			{ 
				object o = ViewState["ShowDropDown"]; 
				return (  null == o ) ? false : (bool)o;
			}
			set 
			{ 
				ViewState["ShowDropDown"] = value; 
			}
		}
		
		internal bool ReadOnly
		{
			get 
			{ 
				object o = ViewState["ReadOnly"]; 
				return (  null == o ) ? false : (bool)o;
			}
			set 
			{ 
				ViewState["ReadOnly"] = value; 
			}
		}

		internal ClientSideEvents ClientSideEvents
		{
			get
			{
				// Lazy creation: a new object made after tracking began must start tracking
				// itself, otherwise its changes would be left out of the saved view state.
				if ( null == this.clientSideEvents )
				{
					this.clientSideEvents = new ClientSideEvents();
					if ( ((IStateManager)this).IsTrackingViewState )
						((IStateManager)this.clientSideEvents).TrackViewState();
				}
				return this.clientSideEvents;
			}
		}

		internal Infragistics.WebUI.Shared.Style Style
		{
			get
			{
				if ( null == this.style )
				{
					this.style = new Infragistics.WebUI.Shared.Style();
					if ( ((IStateManager)this).IsTrackingViewState )
						((IStateManager)this.style).TrackViewState();
				}
				return this.style;
			}
		}
		
		internal Infragistics.WebUI.Shared.Style EditStyle
		{
			get
			{
				if ( null == this.editStyle )
				{
					this.editStyle = new Infragistics.WebUI.Shared.Style();
					if ( ((IStateManager)this).IsTrackingViewState )
						((IStateManager)this.editStyle).TrackViewState();
				}
				return this.editStyle;
			}
		}
		
		internal Infragistics.WebUI.Shared.Style PanelStyle
		{
			get
			{
				if ( null == this.panelStyle )
				{
					this.panelStyle = new Infragistics.WebUI.Shared.Style();
					if ( ((IStateManager)this).IsTrackingViewState )
						((IStateManager)this.panelStyle).TrackViewState();
				}
				return this.panelStyle;
			}
		}

		internal PanelLayout PanelLayout
		{
			get
			{
				return this.panelLayout; 
			}
			set { this.panelLayout = value; }
		}

		internal DropDownAlignment DropDownAlignment
		{
			get
			{
				// Unset reads as Left; the same null check gives AutoCloseUp a default of true.
				return this.ViewState["DropDownAlignment"] == null ? DropDownAlignment.Left : (DropDownAlignment)this.ViewState["DropDownAlignment"]; 
			}
			set { this.ViewState["DropDownAlignment"] = value; }
		}


		internal bool AutoCloseUp
		{
			get
			{
				return this.ViewState["AutoCloseUp"] == null ? true : (bool)this.ViewState["AutoCloseUp"]; 
			}
			set { this.ViewState["AutoCloseUp"] = value; }
		}

		internal DropButton DropButton
		{
			get
			{
				if ( null == this.dropButton )
				{
					this.dropButton = new DropButton();
					if ( ((IStateManager)this).IsTrackingViewState )
						((IStateManager)this.dropButton).TrackViewState();
				}
				return this.dropButton;
			}
		}

		internal object Value
		{
			get 
			{ 
				return ViewState["Value"]; 
			}
			set 
			{ 
				ViewState["Value"] = value; 
			}
		}

		internal string Text
		{
			get 
			{ 
				// A missing entry reads as an empty string, never null.
				object o = ViewState["Text"]; 
				if ( null != o )
					return (string)o;
				return ""; 
			}
			set 
			{ 
				ViewState["Text"] = value; 
			}
		}

		internal bool HideDropDowns
		{
			get 
			{ 
				// Defaults to true when unset.
				object o = ViewState["HideDropDowns"]; 
				return (  null == o ) ? true : (bool)o;
			}
			set { ViewState["HideDropDowns"] = value; }
		}

		internal string ResolvePanelStyleClassName()
		{
			// An explicit CSS class wins; otherwise the class is derived from the control name,
			// e.g. a Name of "dd1" gives "dd1drop" here and "dd1edit" for the edit style.
			if ( this.PanelStyle.CssClass != null && this.PanelStyle.CssClass.Length > 0 )
				return this.PanelStyle.CssClass;
			else
				return this.Name + "drop";
		}

		internal string ResolveEditStyleClassName()
		{
			if ( this.EditStyle.CssClass != null && this.EditStyle.CssClass.Length > 0 )
				return this.EditStyle.CssClass;
			else
				return this.Name + "edit";
		}

		internal string ResolveDropButtonClassName( StyleType styleType)
		{
			// Default and Hover map to the button's normal and hover styles, falling back to Name
			// plus "btnDef" or "btnHov"; any other style type gets an empty class name.
			switch (styleType)
			{
				case StyleType.Default:
				{
					if( this.DropButton.Style.CssClass != null && this.DropButton.Style.CssClass.Length > 0 )
						return this.DropButton.Style.CssClass;
					else
						return this.Name + "btnDef";
				}
				case StyleType.Hover:
				{
					if( this.DropButton.HoverStyle.CssClass != null && this.DropButton.HoverStyle.CssClass.Length > 0 )
						return this.DropButton.HoverStyle.CssClass;
					else
						return this.Name + "btnHov";
				}
				default:
					return "";
			}
		}

		#region ViewState Serialization

		/// Restores view-state information from a previous page request that was saved by the SaveViewState method.
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override void LoadViewState( object savedState )
		{
			object[] states = null;
			if( null != savedState )
			{
				// The saved state must be a five-element array in the order SaveViewState writes
				// it; any other length throws ArgumentException.
				states = (object[])savedState;	//typecast
				
				//sanity check
				if( ( states.Length != 5 ) )
					throw( new ArgumentException( "Invalid view state" ) );

				
				// Restore base-class state
				((IStateManager)ViewState).LoadViewState( states[ 0 ] );
				((IStateManager)ExpandEffects).LoadViewState( states[1] );
				((IStateManager)ClientSideEvents).LoadViewState( states[2] );
				((IStateManager)PanelStyle).LoadViewState(states[3]);
                ((IStateManager)EditStyle).LoadViewState(states[4]);

			}
		}

		/// Saves any view-state information that occurred after the saving of view state information with the LoadViewState method.
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override object SaveViewState()
		{
            // Slot order here must match LoadViewState: view state, expand effects, client-side
            // events, panel style, edit style. Reading the child properties creates any that are
            // still null.
            object sViewState           = ((IStateManager)ViewState).SaveViewState();
            object sExpandEffects       = ((IStateManager)ExpandEffects).SaveViewState(); 
			object sClientSideEvents    = ((IStateManager)ClientSideEvents).SaveViewState();
            object sPanelStyle          = ((IStateManager)PanelStyle).SaveViewState();
			object sEditStyle           = ((IStateManager)EditStyle).SaveViewState();
		            
			// If nothing changed anywhere, null is returned so no state is stored for this object.
			if ( (sExpandEffects != null) || (sViewState != null) || (sClientSideEvents != null) || (sEditStyle != null) || (sPanelStyle != null) )
			{
				object[] states = {sViewState, sExpandEffects, sClientSideEvents, sPanelStyle, sEditStyle};
				return states;
			}
			return null;
		}

		/// Causes the System.Web.UI.StateBag object to track changes to make it possible to store them in the view state of a page.
		[EditorBrowsable( EditorBrowsableState.Never )]
		public override void TrackViewState()
		{
			// Only children that already exist are tracked here; ones created later start tracking
			// in their lazy getters.
			base.TrackViewState();		// track base class;

			if ( this.expandEffects != null )
				((IStateManager)this.expandEffects).TrackViewState();
			if ( this.clientSideEvents != null )
				((IStateManager)this.clientSideEvents).TrackViewState();

			if ( null != this.panelStyle )
				((IStateManager)this.panelStyle).TrackViewState();
			if ( null != this.editStyle )
				((IStateManager)this.editStyle).TrackViewState();
		}
		#endregion ViewState Serialization
	}
}
