using System;
using System.Collections.Specialized;

namespace Torvozo.Services
{
    /// <summary>
    /// One action of an action pad: the action code to dispatch and its parameter.
    /// </summary>
    [Serializable]
    public class ActionInfoView : BaseView
    {
        public ActionPadActionEnum Action { get; set; }
        public StringDictionary ActionInfoParameter { get; set; }
    }
}
