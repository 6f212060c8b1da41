using Torvozo.Helpers.Views;

namespace Torvozo.Services {

    public interface ITouchScreenService {
        /// <summary>
        /// Takes no login, so the answer does not depend on the user.
        /// </summary>
        ValidationView GetTouchScreenRight();
    }
}
