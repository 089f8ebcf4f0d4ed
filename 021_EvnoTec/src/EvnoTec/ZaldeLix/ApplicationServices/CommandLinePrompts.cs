namespace EvnoTec.ZaldeLix.ApplicationServices
{
    ///<summary>
    /// Holds the possible return values
    /// when executing a prompt.
    ///</summary>
    public sealed class CommandLinePrompts
    {

        static CommandLinePrompts()
        {
        }

        private CommandLinePrompts()
        {
        }

        /// <summary>
        /// Values follow declaration order (OK = 0, Cancelled = 1), so inserting a member renumbers
        /// the ones after it.
        /// </summary>
        public enum PromptResult
        {
            OK,
            Cancelled
        }
    }
}
