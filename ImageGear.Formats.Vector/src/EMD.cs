/*
 * Fades one named target at a time: a Storyboard animates the target's Brush opacity from 0.9 to 0
 * over one second and repeats forever. The element owns a private NameScope, in which G registers
 * the target under a name and starts the storyboard. H stops the storyboard and removes the name.
 * E and F report whether the storyboard is running and under which name.
 */
using System;
using System.Windows;
using System.Windows.Markup;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Windows.Controls;

namespace A
{
    internal sealed class EMD : FrameworkElement
    {
        private bool _isAnimating;
        private String _targetName;
        private Storyboard _storyboard;
        private DoubleAnimation _animation;
        
        public EMD()
        {
            // RegisterName in G needs a name scope to resolve against, and this gives the element
            // its own.
            NameScope.SetNameScope(this, new NameScope());
            this._animation = new DoubleAnimation();
            this._animation.From = 0.9;
            this._animation.To = 0.0;
            this._animation.Duration = new Duration(TimeSpan.FromSeconds(1.0));
            this._animation.AutoReverse = false;
            this._animation.RepeatBehavior = RepeatBehavior.Forever;
            this._storyboard = new Storyboard();
            this._storyboard.Children.Add(this._animation);
            Storyboard.SetTargetProperty(this._animation, new PropertyPath(Brush.OpacityProperty));
        }

        public Boolean E
        {
            get
            {
                return this._isAnimating;
            }
        }

        public String F
        {
            get
            {
                return this._targetName;
            }
        }

        public void G(String name, object target)
        {
            if (!String.IsNullOrEmpty(name))
            {
                if (this._isAnimating)
                {
                    // Stopping first also unregisters the previous name, because a name scope will
                    // not accept a name that is already registered to another object.
                    this.H();
                }
                this.RegisterName(name, target);
                Storyboard.SetTargetName(this._animation, name);
                // Passing true makes the storyboard controllable, which H needs so that Stop(this)
                // can halt it later.
                this._storyboard.Begin(this, true);
                this._targetName = name;
                this._isAnimating = true;
            }
        }

        public void H()
        {
            this._storyboard.Stop(this);
            if (!String.IsNullOrEmpty(this._targetName))
            {
                this.UnregisterName(this._targetName);
            }
            this._isAnimating = false;
            this._targetName = null;
        }
    }
}
