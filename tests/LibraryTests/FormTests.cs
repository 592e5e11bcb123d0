/*
 * Tests drive the library's animation and borderless-form types by showing real WinForms windows
 * and running the message loop by hand through PumpUntil. Fades and non-blocking animations only
 * advance while window messages are processed. Each test builds its own form or animation and
 * waits for a condition, with a five-second cap. It then asserts the resulting level, opacity or
 * visibility. Asserts placed straight after a call check what that call had already finished
 * before it returned.
 */
using System;
using System.Diagnostics;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DraroTro.Library;
using DraroTro.Library.Animation;
using Xunit;

/// <summary>
/// Plain target object whose Level property the animation tests set by name through Animate.
/// </summary>
public class Gauge
{
    public double Level { get; set; }
}

// Animation and borderless forms.
public class FormTests
{
    /// <summary>
    /// Spins the message loop with DoEvents and 10 ms sleeps until done returns true or 5000 ms
    /// pass. It returns silently on timeout, so callers assert the condition afterwards to turn a
    /// hang into a test failure.
    /// </summary>
    private static void PumpUntil(Func<bool> done)
    {
        var watch = Stopwatch.StartNew();
        while (!done() && watch.ElapsedMilliseconds < 5000)
        {
            Application.DoEvents();
            Thread.Sleep(10);
        }
    }

    [Fact]
    public void AnimationMovesAPropertyToItsTargetAndSaysSo()
    {
        var gauge = new Gauge { Level = 10 };
        var animation = new Animation();
        int frames = 0;
        AnimationCompleteEventArgs completed = null;
        animation.AnimationFrameComplete += delegate { frames++; };
        animation.AnimationComplete += (s, e) => completed = e;

        // With the trailing true, Animate has finished before it returns: the level is already at
        // the target, frames have been raised and the completion event has fired uncancelled.
        animation.Animate(gauge, "Level", 0, 100, true);

        Assert.Equal(0, gauge.Level);
        Assert.True(frames > 0);
        Assert.False(completed.AnimationCancelled);

        bool started = false;
        completed = null;
        animation.AnimationStarted += delegate { started = true; };
        // Without the flag the call returns at once, so the test pumps messages until the
        // completion event arrives before it checks the level and the started event.
        animation.Animate(gauge, "Level", 50, 100);
        PumpUntil(() => completed != null);
        Assert.True(started);
        Assert.Equal(50, gauge.Level);
    }

    [Fact]
    public void StoppingAnAnimationHandlesNoQueuedWindowMessage()
    {
        using (var form = new Form())
        {
            form.Show();
            var animation = new Animation();
            // A 5000 ms run is long enough to still be active when Stop is called.
            animation.Animate(new Gauge(), "Level", 100, 5000);
            PumpUntil(() => animation.IsAnimating());
            bool handled = false;
            // Queued before Stop so the test can see whether Stop processes the form's pending
            // messages. The delegate has to stay unhandled until the test pumps it itself.
            form.BeginInvoke((Action)(() => handled = true));

            animation.Stop();

            Assert.False(handled);
            PumpUntil(() => handled);
            Assert.True(handled);
        }
    }

    [Fact]
    public void AFormControllerFadesInHidesItsControlsAndFadesOut()
    {
        // Short 50 ms fades keep the pump loops brief.
        using (var form = new FormController { FadeInOut = true, FadeInDuration = 50, FadeOutDuration = 50 })
        {
            var label = new Label();
            var hidden = new Label { Visible = false };
            form.Controls.Add(label);
            form.Controls.Add(hidden);
            form.Show();
            // Opacity below 1 right after Show proves the fade-in started rather than the form
            // appearing fully opaque.
            Assert.True(form.Opacity < 1);
            PumpUntil(() => form.Opacity == 1);
            Assert.Equal(1.0, form.Opacity, 2);

            // ShowControls restores only the controls that were visible before HideControls, so
            // the label returns and the already hidden one stays hidden.
            form.HideControls();
            Assert.False(label.Visible);
            form.ShowControls();
            Assert.True(label.Visible);
            Assert.False(hidden.Visible);

            // Opacity is checked immediately, so Close has to complete its fade-out before
            // returning.
            form.Close();
            Assert.Equal(0.0, form.Opacity, 2);
        }
    }

    [Fact]
    public void ReleasingTheMouseOnTheCloseButtonClosesTheForm()
    {
        // AlphaFormController is expected to draw its own frame with no system border.
        using (var form = new AlphaFormController { FormControlBoxButtons = eFormControlBoxButtons.Close })
        {
            Assert.Equal(FormBorderStyle.None, form.FormBorderStyle);
            form.Show();
            // OnMouseUp is non-public, so reflection calls it directly instead of simulating real
            // mouse input.
            var onMouseUp = typeof(AlphaFormController).GetMethod("OnMouseUp", BindingFlags.Instance | BindingFlags.NonPublic);

            // A release in the middle of the form lies outside the control box and must leave the
            // form open.
            onMouseUp.Invoke(form, new object[] { new MouseEventArgs(MouseButtons.Left, 1, form.Width / 2, form.Height / 2, 0) });
            Assert.True(form.Visible);

            // The control box sits at the top right corner.
            onMouseUp.Invoke(form, new object[] { new MouseEventArgs(MouseButtons.Left, 1, form.Width - 5, 5, 0) });
            Assert.False(form.Visible);
        }
    }

    [Fact]
    public void ADropDownFadesInByItselfWhenFirstShown()
    {
        using (var form = new Form { Opacity = 0, ShowInTaskbar = false })
        {
            // The fader is attached before Show and no fade-in is requested explicitly. The first
            // show of the transparent form has to start the fade and raise FadeInComplete by
            // itself. With Wait set, FadeFormOut finishes before returning, as the check after it
            // shows.
            var fader = new FormFader(form, 1) { Wait = true };
            bool complete = false;
            fader.FadeInComplete += delegate { complete = true; };
            form.Show();
            PumpUntil(() => complete);
            Assert.True(complete);
            Assert.Equal(1.0, form.Opacity, 2);

            fader.FadeFormOut();
            Assert.Equal(0.0, form.Opacity, 2);
        }
    }
}
