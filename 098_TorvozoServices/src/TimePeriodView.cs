using System;

namespace Torvozo.Services
{
    /// <summary>
    /// Time period view whose end date is never left earlier than its start date; any inverted pair
    /// is clamped so the period collapses to a single instant at the start date.
    /// </summary>
    public class TimePeriodView : BaseView
    {
        #region Constructors

        /// <summary>
        /// Instantiate a TimePeriodView object with StartDate and EndDate with value 1/1/0001 - 31/12/9999
        /// </summary>
        public TimePeriodView()
            : this(DateTime.MinValue, DateTime.MaxValue)
        {
        }

        /// <summary>
        /// Instantiate a TimePeriodView object with StartDate and EndDate with passed values
        /// </summary>
        /// <param name="startDate">Initial value for StartDate property</param>
        /// <param name="endDate">Initial value for EndDate property</param>
        public TimePeriodView(DateTime startDate, DateTime endDate)
            : this(Guid.NewGuid().ToString(), string.Empty, startDate, endDate)
        {
        }

        /// <summary>
        /// Instantiate a TimePeriodView object with the passed values
        /// </summary>
        /// <param name="id">Unique identifier</param>
        /// <param name="stringRepresentation">Text representation of the object</param>
        /// <param name="startDate">Start date</param>
        /// <param name="endDate">End date</param>
		public TimePeriodView(string id, string stringRepresentation, DateTime startDate, DateTime endDate)
        {
            // Start is assigned before end so that the end check below compares against the new
            // start; in the reverse order an earlier end would be clamped to the default minimum
            // start instead.
            this.Id = id;
            this.StringRepresentation = stringRepresentation;
            this.StartDate = startDate;
            this.EndDate = endDate;
        }

        #endregion

        #region Properties

        private DateTime _startDate = DateTime.MinValue;
        /// <summary>
        /// Gets or sets time period start date
        /// </summary>
        public DateTime StartDate
        {
            get
            {
                return _startDate;
            }
            set
            {
                // Re-validates against the current end, so moving the start past the end drags the
                // end up to the new start (e.g. period 1–5 March, start set to 10 March gives
                // 10–10 March).
                this.UpdateTimePeriod(value, this.EndDate);
            }
        }

        private DateTime _endDate = DateTime.MaxValue;
        /// <summary>
        /// Gets or sets time period end date
        /// </summary>
        public DateTime EndDate
        {
            get
            {
                return _endDate;
            }
            set
            {
                // An end set earlier than the current start is not rejected; it is replaced by the
                // start date.
                this.UpdateTimePeriod(this.StartDate, value);
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Update the time peroid start and end dates. A moitoring of start and end date entries is done.
        /// </summary>
        /// <param name="startDate">Start date</param>
        /// <param name="endDate">End date</param>
        private void UpdateTimePeriod(DateTime startDate, DateTime endDate)
        {
            // The start is always accepted as given; only the end is adjusted to keep start <=
            // end.
            _startDate = startDate;

            //Check time period validity
            if (endDate < this.StartDate)
            {
                _endDate = this.StartDate;
            }
        else
        {
                _endDate = endDate;
            }
        }

        #endregion
    }
}
