using i2.Notebook.Support.Properties;

namespace i2.Notebook.Support
{
    /// <summary>
    /// Defines all strings the users see.
    /// </summary>
    public static class TranslatedStrings
    {
        /// <summary>
        /// Translates the literals.
        /// </summary>
        internal static void TranslateLiterals()
        {
            // The flag makes repeated calls a no-op, so the fields are rewritten at most once.
            // Until then, each field holds the value it read from NotebookSupportStrings when this
            // type was initialised. Later changes to that resource class do not reach these
            // copies.
            if (!sIsTranslated)
            {
                // The helper is given the type itself, not an instance. The strings are public
                // static fields that are not readonly, so their values can be replaced after their
                // initialisers have run.
                HelperWrapper.TranslateLiterals(typeof(TranslatedStrings));
                // Set only after the call returns. If translation throws, the flag stays false and
                // a later call tries again.
                sIsTranslated = true;
            }
        }

        /// <summary>
        /// Once this is true, every later TranslateLiterals call returns without calling the
        /// helper.
        /// </summary>
        private static bool sIsTranslated = false;

        /// <summary>
        /// The filter label for no filtering
        /// </summary>
        public static string FilterNone = NotebookSupportStrings.FilterNone;
        /// <summary>
        /// The filter label for search
        /// </summary>
        public static string FilterSearch = NotebookSupportStrings.FilterSearch;
        /// <summary>
        /// The filter label for local charts
        /// </summary>
        public static string FilterLocal = NotebookSupportStrings.FilterLocal;
        /// <summary>
        /// The filter label for workgroup charts
        /// </summary>
        public static string FilterWorkgroup = NotebookSupportStrings.FilterWorkgroup;
        /// <summary>
        /// The filter label for recently used
        /// </summary>
        public static string FilterRecentlyUsed = NotebookSupportStrings.FilterRecentlyUsed;
        /// <summary>
        /// The filter label for popular charts
        /// </summary>
        public static string FilterMostPopular = NotebookSupportStrings.FilterMostPopular;
        /// <summary>
        /// The filter label for charts in the open chart
        /// </summary>
        public static string FilterPresentChart = NotebookSupportStrings.FilterPresentChart;
        /// <summary>
        /// The filter label showing relevant charts for the active selection
        /// </summary>
        public static string FilterRelevantSelection = NotebookSupportStrings.FilterRelevantSelection;
        /// <summary>
        /// The filter label showing relevant charts for the active chart
        /// </summary>
        public static string FilterRelevantChart = NotebookSupportStrings.FilterRelevantChart;
        /// <summary>
        /// The filter label showing all entities
        /// </summary>
        public static string FilterAllEntities = NotebookSupportStrings.FilterAllEntities;
        /// <summary>
        /// The filter label showing all links
        /// </summary>
        public static string FilterAllLinks = NotebookSupportStrings.FilterAllLinks;
        /// <summary>
        /// The filter label showing all attribute classes
        /// </summary>
        public static string FilterAllAttributeClasses = NotebookSupportStrings.FilterAllAttributeClasses;
        /// <summary>
        /// The filter label showing all types
        /// </summary>
        public static string FilterAllTypes = NotebookSupportStrings.FilterAllTypes;

        /// <summary>
        /// The text displayed when an example material chart failed to open because it could not be found.
        /// </summary>
        public static string ExampleMaterialOpenErrorText = NotebookSupportStrings.ExampleMaterialOpenErrorText;
        /// <summary>
        /// The text displayed when an example material chart failed to open because we don't think that the materials are actually installed on the machine.
        /// </summary>
        public static string ExampleMaterialInstallationErrorText = NotebookSupportStrings.ExampleMaterialInstallationErrorText;
        /// <summary>
        /// The default error message text.
        /// </summary>
        public static string ExampleMaterialNotFoundText = NotebookSupportStrings.ExampleMaterialNotFoundText;
        /// <summary>
        /// The error message text when a chart could not be opened.
        /// </summary>
        public static string ExampleMaterialCannotOpenChart = NotebookSupportStrings.ExampleMaterialCannotOpenChart;
        /// <summary>
        /// The text displayed if a folder could not be found.
        /// </summary>
        public static string ExampleMaterialFolderNotFoundText = NotebookSupportStrings.ExampleMaterialFolderNotFoundText;
        /// <summary>
        /// The message text displayed when a given registry value is not set
        /// </summary>
        public static string ExampleMaterialRegistryValueNotSetText = NotebookSupportStrings.ExampleMaterialRegistryValueNotSetText ;
        /// <summary>
        /// Used in the indicator for example material which is already installed on the machine.
        /// </summary>
        public static string ExampleMaterialInstalled = NotebookSupportStrings.ExampleMaterialInstalled;
        /// <summary>
        /// The message text displayed when the registry key is not found
        /// </summary>
        public static string RegistryKeyNotFoundText = NotebookSupportStrings.RegistryKeyNotFoundText;

    }
}
