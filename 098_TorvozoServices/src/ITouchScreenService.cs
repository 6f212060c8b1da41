namespace Torvozo.Services
{
    public interface ITouchScreenService
    {
        /// <summary>
        /// Combined by intersection in the manager, so any single false answer denies the right.
        /// Takes no login, so the answer does not depend on the user.
        /// </summary>
        ValidationView GetTouchScreenRight();
    }
}
