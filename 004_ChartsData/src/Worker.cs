/*
 * Runs a DoWork handler on a BackgroundWorker thread and passes its progress and completion on as
 * parameterless events. The work code calls ReportProgress and polls Cancelled, because Cancel
 * only sets a flag.
 */
using System.ComponentModel;

namespace ChartsData
{
    public class Worker
    {
        BackgroundWorker worker = new BackgroundWorker();
        public Worker()
        {
            worker.WorkerReportsProgress = true;
            worker.WorkerSupportsCancellation = true;
            // All three handlers only raise this class's events, which carry no arguments.
            worker.DoWork += new DoWorkEventHandler(worker_DoWork);
            worker.ProgressChanged += new ProgressChangedEventHandler(worker_ProgressChanged);
            worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
        }

        public event WorkHandler DoWork;
        public event ProgressHandler ShowProgress;
        public event CompletionHandler Done;

        /// <summary>
        /// Any exception thrown by DoWork ends up in e.Error, which this handler does not pass on
        /// to Done.
        /// </summary>
        void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (Done != null)
                Done();
        }

        void worker_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            if (ShowProgress != null)
                ShowProgress();
        }

        public void Work()
        {
            // BackgroundWorker throws InvalidOperationException if this is called while InProgress
            // is true.
            worker.RunWorkerAsync();
        }

        public void Cancel()
        {
            worker.CancelAsync();
        }

        public bool InProgress
        {
            get { return worker.IsBusy; }
        }

        void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            if (DoWork != null)
                DoWork();
        }

        public void ReportProgress()
        {
            if (!worker.CancellationPending)
            {
                // The percentage 10 and the empty state object are fixed and never reach
                // ShowProgress, so they carry no meaning.
                worker.ReportProgress(10, "");
            }
        }

        public bool Cancelled
        {
            get { return worker.CancellationPending; }
        }
    }
}
