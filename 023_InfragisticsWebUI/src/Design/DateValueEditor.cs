using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Infragistics.WebUI.Design
{
	/// <summary>
	/// UITypeEditor which allws you to drop down month calendar.
	/// </summary>
	public class DateValueEditor: System.Drawing.Design.UITypeEditor
	{		
		private IWindowsFormsEditorService edSvc = null;
		/// <summary>
		/// MinValue marks that no date was picked; it is reset at the start of each drop-down
		/// because this editor instance is reused.
		/// </summary>
		private DateTime selectedDate = DateTime.MinValue;
			
		/// <summary>
		/// Initializes a new instance of the <see cref="UITypeEditor"/> class.
		/// </summary>
		public DateValueEditor()
		{	
		}

		#region GetEditStyle
		/// <summary>
		/// Overriden to provide the style
		/// </summary>
		/// <param name="context"></param>
		/// <returns></returns>
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			// Without a designer container and property the drop-down cannot be shown, so no
			// editor button is offered.
			if (context == null || context.Container == null || context.Container.Components == null || context.PropertyDescriptor == null)
				return UITypeEditorEditStyle.None;
			else
				return UITypeEditorEditStyle.DropDown;
		}
		#endregion // GetEditStyle

		#region EditValue
		/// <summary>
		/// Overriden to provide code to display dropdown.
		/// </summary>
		/// <param name="context"></param>
		/// <param name="provider"></param>
		/// <param name="value"></param>
		/// <returns></returns>
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			// Outside a designer context the value is returned unchanged.
			if (context == null || context.Container == null || context.Instance == null || context.Container.Components == null || context.PropertyDescriptor == null)
				return value;

			MonthCalendar mc = new MonthCalendar();
			// Only a DateTime preselects the calendar; any other value leaves it on today.
			if (value != null && value is System.DateTime)
				mc.SetDate((System.DateTime)value);
			

			edSvc = provider.GetService(typeof(IWindowsFormsEditorService)) as IWindowsFormsEditorService;
			// Without the editor service no drop-down can be shown, so the value stays unchanged.
			if (edSvc == null)
				return value;


			mc.DateSelected += new System.Windows.Forms.DateRangeEventHandler(this.DateSelected);
			// A single day is selected, so SelectionStart is the whole answer.
			mc.MaxSelectionCount = 1;

			this.selectedDate = DateTime.MinValue;
			// Blocks until DateSelected closes the drop-down or the user dismisses it.
			edSvc.DropDownControl(mc);

			// A picked date is returned; otherwise DBNull is returned, which clears the property
			// instead of keeping the old value.
			if (this.selectedDate != DateTime.MinValue)
				return this.selectedDate;
			else
				return System.DBNull.Value;			
		}
		#endregion // EditValue

		#region DateSelected
		private void DateSelected(object sender, System.Windows.Forms.DateRangeEventArgs e)
		{
			// Records the picked day before closing, since EditValue reads it right after
			// DropDownControl returns.
			this.selectedDate = ((MonthCalendar)sender).SelectionStart;
			edSvc.CloseDropDown();
		}
		#endregion // DateSelected
	}
}
