namespace Torvozo.Services
{
    public interface ITouchScreenService
    {
        /// <summary>
        /// Combined by intersection in the manager, so any single false answer denies the right.
        /// </summary>
        ValidationView GetTouchScreenRight();
    }
}
