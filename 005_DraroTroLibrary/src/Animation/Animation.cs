using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Diagnostics;
using System.Threading;
using System.Windows.Forms;
using DraroTro.Library;

namespace DraroTro.Library.Animation
{
    [ComVisible(true)]
    public class Animation
    {
        private enum eDirection
        {
            [ComVisible(true)]
            Up,
            [ComVisible(true)]
            Down
        }
        private Stopwatch StopWatch { get; set; }
        private Thread WorkerThread { get; set; }
        private double Value { get; set; }
        private EventHandler _AnimationStarted;
        public event EventHandler AnimationStarted
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            [ComVisible(true)]
            add
            {
                _AnimationStarted = (EventHandler)System.Delegate.Combine(_AnimationStarted, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            [ComVisible(true)]
            remove
            {
                _AnimationStarted = (EventHandler)System.Delegate.Remove(_AnimationStarted, value);
            }
        }


        private EventHandler<AnimationCompleteEventArgs> _AnimationComplete;
        public event EventHandler<AnimationCompleteEventArgs> AnimationComplete
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            [ComVisible(true)]
            add
            {
                _AnimationComplete = (EventHandler<AnimationCompleteEventArgs>)System.Delegate.Combine(_AnimationComplete, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            [ComVisible(true)]
            remove
            {
                _AnimationComplete = (EventHandler<AnimationCompleteEventArgs>)System.Delegate.Remove(_AnimationComplete, value);
            }
        }


        private EventHandler _AnimationFrameComplete;
        public event EventHandler AnimationFrameComplete
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            [ComVisible(true)]
            add
            {
                _AnimationFrameComplete = (EventHandler)System.Delegate.Combine(_AnimationFrameComplete, value);
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            [ComVisible(true)]
            remove
            {
                _AnimationFrameComplete = (EventHandler)System.Delegate.Remove(_AnimationFrameComplete, value);
            }
        }

        
        private bool Animating { get; set; }
        private bool Cancelled { get; set; }
        private bool CanInvalidate { get; set; }
        private bool targetReached;
        private bool TargetReached {
            get { return this.targetReached; }
            set
            {
                this.targetReached = value;
                if (value)
                {
                    this.Animating = false;
                }
            }
        }
        [ComVisible(true)]
        public SynchronizationContext Context { [ComVisible(true)]get; [ComVisible(true)]set; }
        [ComVisible(true)]
        public object ObectToAnimte { [ComVisible(true)]get; [ComVisible(true)]set; }
        [ComVisible(true)]
        public string Property { [ComVisible(true)]get; [ComVisible(true)]set; }
        [ComVisible(true)]
        public double TargetValue { [ComVisible(true)]get; [ComVisible(true)]set; }
        [ComVisible(true)]
        public int Duration { [ComVisible(true)]get; [ComVisible(true)]set; }
        [ComVisible(true)]
        public int FramesPerSecond { [ComVisible(true)]get; [ComVisible(true)]set; }

        public Animation()
        {
            this.Init();
        }

        public Animation(SynchronizationContext context)
        {
            this.Context = context;
            this.Init();
        }

        private void Init()
        {
            this.FramesPerSecond = 30;

        }

        [ComVisible(true)]
        public void Animate(object objectToAnimate, string property, float targetValue, int duration)
        {
            this.DoAnimation(objectToAnimate, property, targetValue, duration, true);
        }

        [ComVisible(true)]
        public void Animate(object objectToAnimate, string property, float targetValue, int duration, int framesPerSecond)
        {
            this.FramesPerSecond = framesPerSecond;
            this.DoAnimation(objectToAnimate, property, targetValue, duration, true);
        }

        [ComVisible(true)]
        public void Animate(object objectToAnimate, string property, float targetValue, int duration, bool wait)
        {
            this.DoAnimation(objectToAnimate, property, targetValue, duration, !wait);
        }

        [ComVisible(true)]
        public void Animate(object objectToAnimate, string property, float targetValue, int duration, bool wait, int framesPerSecond)
        {
            this.FramesPerSecond = framesPerSecond;
            this.DoAnimation(objectToAnimate, property, targetValue, duration, !wait);
        }

        private void DoAnimation(object objectToAnimate, string property, float targetValue, int duration, bool async)
        {
            this.CanInvalidate = objectToAnimate.MethodExists("Invalidate");
            this.TargetReached = false;
            this.ObectToAnimte = objectToAnimate;
            this.Property = property;
            this.Value = Convert.ToSingle(this.GetCurrentValue());
            this.TargetValue = targetValue;
            this.Duration = duration;
            this.Cancelled = false;

            if (async)
            {
                this.StartAsync();
            }
            else
            {
                this.Start();
            }
        }

        private void StartAsync()
        {
            //need sync context?
            if (this.Context == null)
            {
                this.Context = SynchronizationContext.Current;
            }

            if(this.Context == null)
            {
                this.Context = new SynchronizationContext();
            }

            this.WorkerThread = new Thread(new ThreadStart(this.Start));
            this.WorkerThread.Start();

            if (this._AnimationStarted != null)
            {
                //raise event that animation has started async
                this._AnimationStarted(this, new EventArgs());
            }
        }

        private void Start()
        {
            double iTicksPerFrame = (double)Stopwatch.Frequency/(double)this.FramesPerSecond;
            double iFramesPerMS = this.FramesPerSecond / 1000f;
            double iTotalFrames = this.Duration * iFramesPerMS;
            
            double iGap = this.GetGap();
            double interval = iGap / iTotalFrames;
            eDirection iDirection = ((interval < 0) ? eDirection.Down : eDirection.Up);

            long iLastTick = 0;
            long currentTick = 0;
            
            this.Animating = true;
            
            TargetReached = this.Value == this.TargetValue;
            
            while (this.Animating)
            {
                currentTick = Stopwatch.GetTimestamp();
                if (currentTick >= iLastTick + iTicksPerFrame)
                {
                    iLastTick = Stopwatch.GetTimestamp();
                    this.Value = this.Value+interval;
                    switch (iDirection)
                    {
                        case eDirection.Down:
                            if (this.Value <= this.TargetValue)
                            {
                                this.TargetReached = true;
                            }
                            break;
                        default:
                            if (this.Value >= this.TargetValue)
                            {
                                this.TargetReached = true;
                            }
                            break;
                    }
                    this.UpdateObjectValueCallback();
                }
                Thread.Sleep(1);
             }
            this.RaiseAnimationCompleteToCaller();
        }

        private void RaiseAnimationCompleteToCaller()
        {
            if (this.Context == null)
            {
                this.RaiseAnimationComplete();
            }
            else
            {
                this.Context.Post(delegate(object state)
                {
                    this.RaiseAnimationComplete();
                }, null);
            }
        }

        private void RaiseAnimationComplete()
        {
            if (this._AnimationComplete != null)
            {
                this._AnimationComplete(this, new AnimationCompleteEventArgs(Cancelled));
            }
        }

        private void UpdateObjectValueCallback()
        {
            if (this.Context == null)
            {
                this.UpdateObjectValue();
            }
            else
            {
                this.Context.Post(delegate(object state)
                {
                    this.UpdateObjectValue(true);
                }, null);
                Application.DoEvents();
            }
        }
        private void UpdateObjectValue()
        {
            this.UpdateObjectValue(false);
        }

        private void UpdateObjectValue(bool async)
        {
            if (TargetReached) { this.Value = Convert.ToSingle(this.TargetValue); }
            this.ObectToAnimte.SetProperty(this.Property, this.Value);

            if (this.CanInvalidate)
            {
                try
                {
                    this.ObectToAnimte.InvokeMethod("Invalidate");
                }
                catch (Exception)
                {
                    //no more Invalidate
                }
            }
            if (!async) { Application.DoEvents(); }
            if (!TargetReached)
            {
                if (this._AnimationFrameComplete != null)
                {
                    //raise event for each frame
                    this._AnimationFrameComplete(this, new EventArgs());
                }
            }
        }

        [ComVisible(true)]
        public void Stop()
        {
            if (Animating)
            {
                this.Cancelled = true;
                this.Animating = false;
            }
        }

        private object GetCurrentValue()
        {
            return this.ObectToAnimte.GetProperty(this.Property);
        }

        private double GetGap()
        {
            return this.TargetValue - this.Value;
        }


        [ComVisible(true)]
        public bool IsAnimating()
        {
            if (this.StopWatch != null) { return this.StopWatch.IsRunning; }
            return this.Animating;
        }
    }
}
