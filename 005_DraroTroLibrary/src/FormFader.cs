using System;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;

namespace DraroTro.Library
{
    /// <summary>
    /// Fades a form in and out in steps of a tenth of its opacity, interval milliseconds apart.
    /// The form fades in by itself when it is first shown. With Wait set, a fade runs to its end
    /// before the call returns; otherwise a timer runs it.
    /// </summary>
    [ComVisible(true)]
    public class FormFader
    {
        private const double Step = 0.1;

        private readonly Form form;
        private readonly int interval;
        private System.Windows.Forms.Timer timer;

        [method: ComVisible(true)]
        public event EventHandler FadeInComplete;

        [ComVisible(true)]
        public bool Wait { get; set; }

        public FormFader(Form form, int interval)
        {
            this.form = form;
            this.interval = Math.Max(1, interval);
            form.Shown += new EventHandler(form_Shown);
        }

        private void form_Shown(object sender, EventArgs e)
        {
            FadeFormIn(false);
        }

        /// <summary>Raises the opacity to 1, then activates the form if asked to.</summary>
        [ComVisible(true)]
        public void FadeFormIn(bool activate)
        {
            Fade(Step, delegate
            {
                if (activate)
                    form.Activate();

                if (FadeInComplete != null)
                    FadeInComplete(this, EventArgs.Empty);
            });
        }

        /// <summary>Lowers the opacity to 0.</summary>
        [ComVisible(true)]
        public void FadeFormOut()
        {
            Fade(-Step, delegate { });
        }

        private void Fade(double step, Action complete)
        {
            if (timer != null)
                timer.Stop();

            if (Wait)
            {
                // No messages are pumped meanwhile: the opacity shows without a repaint, and on
                // Mono a repaint nested in the form's own event can hang in X11.
                while (NextStep(step))
                    Thread.Sleep(interval);
                complete();
                return;
            }

            timer = new System.Windows.Forms.Timer();
            timer.Interval = interval;
            timer.Tick += delegate
            {
                if (!NextStep(step))
                {
                    timer.Stop();
                    complete();
                }
            };
            timer.Start();
        }

        // Moves the opacity one step; false once it has reached its end or the form is gone.
        private bool NextStep(double step)
        {
            if (form.IsDisposed)
                return false;

            double opacity = Math.Max(0, Math.Min(1, form.Opacity + step));
            form.Opacity = opacity;
            return step > 0 ? opacity < 1 : opacity > 0;
        }
    }
}
