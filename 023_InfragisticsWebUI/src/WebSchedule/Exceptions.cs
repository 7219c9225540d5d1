/*
 * Three exception types for date input, each overriding Message. DateOutOfRangeException keeps the
 * supplied date and the allowed bounds. DateFormatException keeps the rejected text.
 * NullDateException returns a stored message.
 */
using System;
using Infragistics.WebUI.Design;

namespace Infragistics.WebUI.WebSchedule
{

	public class DateOutOfRangeException : Exception 
	{
		private DateTime supplied;
		private DateTime min;
		private DateTime max;

		/// <summary>
		/// The base constructor gets no message; the Message override builds it instead.
		/// </summary>
		public DateOutOfRangeException(DateTime supplied, DateTime min, DateTime max) 
		{
			this.supplied = supplied;
			this.min = min;
			this.max = max;
		}

		public override string Message
		{
			get
			{
				// Recomputed on each read from short date strings, so the output follows the
				// current culture.
				return string.Format("The Date entered ({0}) was out of range.  Please enter a date between {1} and {2}.", 
					supplied.ToShortDateString(), min.ToShortDateString(), max.ToShortDateString());
			}
		}
	}

    public class DateFormatException : Exception
    {
        private string date;

        public DateFormatException(string date)
        {
            this.date = date;
        }

        public override string Message
        {
            get
            {
                // The rejected string is shown as given, even when null.
                return string.Format("Please enter a valid Date string.  The value entered ({0}), is not a valid format.", date);
                
            }
        }

    }

	/// <summary>
	/// Handles any external assignment to the Date property that attempts to assign a null value.
	/// </summary>
	public class NullDateException : Exception
	{
        #region private fields

		private string strError;
        #endregion // private fields


		/// <summary>
		/// Chains to the string constructor with a message looked up by resource key.
		/// </summary>
		public NullDateException() : this(SR.GetString("NullDateExceptionMessage"))
		{}
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="strErrorMsg">Constant-like from Strings</param>
		public NullDateException(string strErrorMsg) 
		{
			strError = strErrorMsg;
		}

        #region Overrides


        /// <summary>
        /// Retrieves the error message
        /// </summary>
        public override string Message
        {
            get { return strError; }
        }
        #endregion // Overrides

	}
}
