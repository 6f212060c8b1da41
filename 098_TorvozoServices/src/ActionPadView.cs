using System;

namespace Torvozo.Services
{
    /// <summary>
    /// An action pad as an IActionPadService gives it: its role and the actions on its buttons.
    /// </summary>
    [Serializable]
    public class ActionPadView : BaseView
    {
        public ActionPadRoleEnum Role { get; set; }
        public ActionInfoView[] ActionInfos { get; set; }
    }
}
