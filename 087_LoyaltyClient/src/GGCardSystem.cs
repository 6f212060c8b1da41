namespace GGCardSystem
{
    /// <summary>
    /// Stand-in for the one member of the card-system library (021_GGCardSystem, not in the build
    /// yet) that the web service uses: the loyalty key-card system its partners' cards belong to,
    /// with its number in 021's ECardSystem. To be dropped for a reference to 021 once it builds.
    /// </summary>
    internal static class GDeclaration
    {
        public enum ECardSystem
        {
            ECSLoyaltyG7Keycard = 4
        }
    }
}
