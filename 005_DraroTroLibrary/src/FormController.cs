using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace DraroTro.Library
{
    /// <summary>
    /// A borderless AlphaFormController that fades in when shown and out when closed, and can
    /// hide its controls or turn translucent while it is being resized.
    /// </summary>
    [ComVisible(true)]
    public class FormController : AlphaFormController
    {
        private const double ResizeOpacity = 0.8;

        private readonly List<Control> hiddenControls = new List<Control>();
        private bool inSizeMove;
        private Size sizeAtSizeMoveStart;
        private bool fadedOut;

        [ComVisible(true)]
        public bool HideControlsWhenResizing { get; set; }

        [ComVisible(true)]
        public bool MakeTransparentOnResize { get; set; }

        [ComVisible(true)]
        public bool FadeInOut { get; set; }

        /// <summary>Milliseconds the fade in takes.</summary>
        [ComVisible(true)]
        public int FadeInDuration { get; set; }

        /// <summary>Milliseconds the fade out takes.</summary>
        [ComVisible(true)]
        public int FadeOutDuration { get; set; }

        /// <summary>Hides every visible child control until ShowControls.</summary>
        [ComVisible(true)]
        public void HideControls()
        {
            foreach (Control control in Controls)
            {
                if (control.Visible)
                {
                    hiddenControls.Add(control);
                    control.Visible = false;
                }
            }
        }

        /// <summary>Shows again the controls that HideControls hid.</summary>
        [ComVisible(true)]
        public void ShowControls()
        {
            foreach (Control control in hiddenControls)
            {
                if (!control.IsDisposed)
                    control.Visible = true;
            }
            hiddenControls.Clear();
        }

        protected override void OnLoad(EventArgs e)
        {
            if (FadeInOut && !DesignMode)
                Opacity = 0;

            base.OnLoad(e);
        }

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);

            if (FadeInOut && !DesignMode)
            {
                // The fade-in runs on a timer, so the form shows and paints while it fades.
                FormFader fader = GetFader(FadeInDuration);
                fader.Wait = false;
                fader.FadeFormIn(false);
            }
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            base.OnFormClosing(e);

            if (FadeInOut && !e.Cancel && !fadedOut && Visible)
            {
                fadedOut = true;
                GetFader(FadeOutDuration).FadeFormOut();
            }
        }

        private FormFader GetFader(int duration)
        {
            FormFader fader = new FormFader(this, duration / 10);
            fader.Wait = true;
            return fader;
        }

        protected override void OnResizeBegin(EventArgs e)
        {
            inSizeMove = true;
            sizeAtSizeMoveStart = Size;
            base.OnResizeBegin(e);
        }

        protected override void OnResize(EventArgs e)
        {
            // A move also begins with OnResizeBegin; only a change of size hides the controls.
            if (inSizeMove && Size != sizeAtSizeMoveStart)
            {
                if (HideControlsWhenResizing && hiddenControls.Count == 0)
                    HideControls();

                if (MakeTransparentOnResize)
                    Opacity = ResizeOpacity;
            }

            base.OnResize(e);
        }

        protected override void OnResizeEnd(EventArgs e)
        {
            if (inSizeMove && Size != sizeAtSizeMoveStart)
            {
                if (HideControlsWhenResizing)
                    ShowControls();

                if (MakeTransparentOnResize)
                    Opacity = 1;
            }

            inSizeMove = false;
            base.OnResizeEnd(e);
        }
    }
}
