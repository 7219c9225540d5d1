namespace Infragistics.WebUI.WebDropDown
{
    using System;
    using System.Web;
    using System.Web.UI;
    using System.Web.UI.WebControls;
    using System.ComponentModel;
    using System.Drawing.Design;
    using Infragistics.WebUI.Shared;
	
	using Infragistics.WebUI.Design;

    /// <summary>
	/// This class holds the names of the script block functions which will be called by the drop down framework at appropriate times.
    /// </summary>
    public class ClientSideEvents : IStateManager
    {
        const string ClientSideEventEditor = "Infragistics.WebUI.Design.ClientSideEventEditor, Infragistics.WebUI.Design.v5.3, Version=5.3.20053.50, Culture=neutral, PublicKeyToken=7dd5c3163f2cd0cb";

        #region IStateManager Members

        private bool _isTrackingViewState = false;
        private StateBag _viewState = null;

        #region ToString
        /// <summary>
        /// Overridden. Returns a string representation of this object instance.
        /// </summary>
		/// <returns>An empty string, as there is no visible data in the client side events object.</returns>
        public override string ToString()
        {
            return "";
        }
        #endregion


		/// <summary>
		/// The name of the function to be called to initialize the combo.
		/// </summary>
		[LocalizedDescription("LD_ClientSideEvents_P_InitializeCombo")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
		[ClientSideEventArguments("oDropDown, oEvent")]
        [NotifyParentProperty(true)]
        [DefaultValue("")]
		public string InitializeCombo
		{
			get
			{
                object saved = ViewState["InitializeCombo"];

                if (saved == null)
                {
                    return "";
                }
				return (string)saved; 
			}
			set
			{
				ViewState["InitializeCombo"] = value;
			}
		}
        
		/// <summary>
		/// The name of the function called when the value in the combo is changed.
		/// </summary>
		[LocalizedDescription("LD_ClientSideEvents_P_ValueChanged")]
		[ClientSideEventArguments("oDropDown, newValue, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [NotifyParentProperty(true)]
        [DefaultValue("")]
		public string ValueChanged
		{
			get 
			{
                object saved = ViewState["ValueChanged"];

                if (saved == null)
                {
                    return "";
                }
				return (string)saved; 
			}
			set
			{
				ViewState["ValueChanged"] = value;
			}
		}
        
		/// <summary>
		/// The name of the function called when the text in the combo is changed.
		/// </summary>
        [NotifyParentProperty(true)]
		[LocalizedDescription("LD_ClientSideEvents_P_TextChanged")]
		[ClientSideEventArguments("oDropDown, newText, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [DefaultValue("")]		
		public string TextChanged
		{
			get 
			{
                object saved = ViewState["TextChanged"];

                if (saved == null)
                {
                    return "";
                }
				return (string)saved; 
			}
			set
			{
				ViewState["TextChanged"] = value;
			}
		}

		/// <summary>
		/// The name of the function called before the drop down opens.
		/// </summary>
        [NotifyParentProperty(true)]
		[LocalizedDescription("LD_ClientSideEvents_P_BeforeDropDown")]
		[ClientSideEventArguments("oDropDown, dropDownPanel, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [DefaultValue("")]		
		public string BeforeDropDown
		{
			get 
			{
                object saved = ViewState["BeforeDropDown"];

                if (saved == null)
                {
                    return "";
                }
				return (string)saved; 
			}
			set
			{
				ViewState["BeforeDropDown"] = value;
			}
		}

		/// <summary>
		/// The name of the function called after the drop down opens.
		/// </summary>
        [NotifyParentProperty(true)]
		[LocalizedDescription("LD_ClientSideEvents_P_AfterDropDown")]
		[ClientSideEventArguments("oDropDown, dropDownPanel, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [DefaultValue("")]		
		public string AfterDropDown
		{
			get 
			{
                object saved = ViewState["AfterDropDown"];

                if (saved == null)
                {
                    return "";
                }
				return (string)saved; 
			}
			set
			{
				ViewState["AfterDropDown"] = value;
			}
		}

		/// <summary>
		/// The name of the function called when a key is pressed within the edit portion of the combo.
		/// </summary>
        [NotifyParentProperty(true)]
		[LocalizedDescription("LD_ClientSideEvents_P_EditKeyDown")]
		[ClientSideEventArguments("oDropDown, keyCode, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [DefaultValue("")]		
		public string EditKeyDown
		{
			get 
			{
                object saved = ViewState["EditKeyDown"];

                if (saved == null)
                {
                    return "";
                }
				return (string)saved; 
			}
			set
			{
				ViewState["EditKeyDown"] = value;
			}
		}

		/// <summary>
		/// The name of the function called when a key is released within the edit portion of the combo.
		/// </summary>
        [NotifyParentProperty(true)]
		[LocalizedDescription("LD_ClientSideEvents_P_EditKeyUp")]
		[ClientSideEventArguments("oDropDown, keyCode, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [DefaultValue("")]		
		public string EditKeyUp
		{
			get 
			{
                object saved = ViewState["EditKeyUp"];

                if (saved == null)
                {
                    return "";
                }
				return (string)saved; 
			}
			set
			{
				ViewState["EditKeyUp"] = value;
			}
		}

		/// <summary>
		/// The name of the function called before the drop down closes.
		/// </summary>
        [NotifyParentProperty(true)]
		[LocalizedDescription("LD_ClientSideEvents_P_BeforeCloseUp")]
		[ClientSideEventArguments("oDropDown, dropDownPanel, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [DefaultValue("")]		
		public string BeforeCloseUp
		{
			get 
			{
                object saved = ViewState["BeforeCloseUp"];

                if (saved == null)
                {
                    return "";
                }
				return (string)saved; 
			}
			set
			{
				ViewState["BeforeCloseUp"] = value;
			}
		}
		/// <summary>
		/// The name of the function called after the drop down closes.
		/// </summary>
        [NotifyParentProperty(true)]
		[LocalizedDescription("LD_ClientSideEvents_P_AfterCloseUp")]
		[ClientSideEventArguments("oDropDown, dropDownPanel, oEvent")]
        [Editor(ClientSideEventEditor, typeof(UITypeEditor))]
        [DefaultValue("")]		
		public string AfterCloseUp
		{
			get 
			{
                object saved = ViewState["AfterCloseUp"];

                if (saved == null)
                {
                    return "";
                }
				return (string)saved; 
			}
			set
			{
				ViewState["AfterCloseUp"] = value;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		protected StateBag ViewState
		{
			get
			{
				if ( ( this._viewState == null ) )
				{
					this._viewState = new StateBag(false);
					if ( ( this._isTrackingViewState ) )
					{
						((IStateManager)this._viewState).TrackViewState();
					}
				}
				return _viewState;
			}
		}

		#region Implementation of IStateManager
		bool System.Web.UI.IStateManager.IsTrackingViewState
		{
			get
			{
				return this._isTrackingViewState;
			}
		}
		#endregion // Implementation of IStateManager
		
		/// <summary>
		/// Loads the state saved at run time so it persists between round trips.
		/// </summary>
		/// <param name="savedState">The saved view state.</param>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void LoadViewState(object savedState)
		{
			if (savedState != null)
			{
				((IStateManager)this.ViewState).LoadViewState(savedState);
			}
		}
		/// <summary>
		/// Saves the view state on the server so it persists between round trips.
		/// </summary>
		/// <returns>The saved view state.</returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual object SaveViewState()
		{
			if ( ( this._viewState != null ) )
			{
				return ((IStateManager)this._viewState).SaveViewState();
			}
			return null;
		}
		/// <summary>
		/// Starts tracking state changes in the view state so the state can be saved between round trips.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public virtual void TrackViewState()
		{
			this._isTrackingViewState = true;
			if ( ( this._viewState != null ) )
			{
				((IStateManager)this._viewState).TrackViewState();
			}
		}
        #endregion
    }
    
}
