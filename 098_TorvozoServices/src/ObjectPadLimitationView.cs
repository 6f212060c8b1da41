/*
 * Abstract holder for a limitation kind, typed as System.Enum so that a value of any enum can be
 * stored, plus an optional array of ids.
 */
using System;

namespace Torvozo.Services
{
    public abstract class ObjectPadLimitationView : BaseView
    {
    //Constructors
        public ObjectPadLimitationView(Enum limitationType)
            : this(limitationType, null)
        {
        }

        public ObjectPadLimitationView(Enum limitationType, string [] limitationIds)
        {
            this.LimitationType = limitationType;
            // LimitationType is fixed after construction, while LimitationIds can be replaced
            // later; the one-argument constructor leaves it null.
            this.LimitationIds = limitationIds;
        }

    //Properties

        public Enum LimitationType
        {
            get;
            private set;
        }

        public string[] LimitationIds
        {
            get;
            set;
        }
    }
}
