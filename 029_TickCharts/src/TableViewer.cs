/*
 * Declares the parameterless callback type that the frame attaches to its data source's DataReady.
 */
using System.Windows.Forms;

namespace TickCharts {
	public delegate void DataHandler();
}
