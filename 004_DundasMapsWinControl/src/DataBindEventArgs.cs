using System;

namespace Dundas.Maps.WinControl
{
	#region DataBindEventArgs Class

	/// <summary>
	/// DataBindEventArgs is a class used for passing arguments that
	/// relate to the DataBinding changed event.
	/// </summary>
	public class DataBindEventArgs : EventArgs
	{
		#region Fields

        /// <summary>
		/// Data binding object.
		/// </summary>
		public readonly DataBindingRuleBase DataBinding = null;

		#endregion

		#region Constructor

		/// <summary>
		/// DataBindEventArgs default constructor.
		/// </summary>
		public DataBindEventArgs()
		{
		}

		/// <summary>
		/// Class constructor.
		/// </summary>
		/// <param name="dataBanding">Data binding object.</param>
		public DataBindEventArgs(DataBindingRuleBase dataBanding)
		{
			// DataBinding is readonly, so it is fixed at construction; the default constructor and
			// Empty leave it null.
			this.DataBinding = dataBanding;
		}

		/// <summary>
		/// Static empty instance of the DataBindEventArgs.
		/// </summary>
		public static DataBindEventArgs Empty = new DataBindEventArgs();

		#endregion
	}

	#endregion
}
