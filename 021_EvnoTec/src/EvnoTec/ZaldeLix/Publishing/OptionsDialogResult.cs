namespace EvnoTec.ZaldeLix.Publishing
{
    /// <summary>
    /// A value type filled in through its internal fields; a default instance has every member at
    /// its default value.
    /// </summary>
    public struct OptionsDialogResult
    {
        #region Members

        /// <summary>
        /// m_dlgRes - Result of the options dialog box.
        /// </summary>
        internal System.Windows.Forms.DialogResult m_dlgRes;

        /// <summary>
        /// m_dsdData - Modified data structure that contains the dialog box values.
        /// </summary>
        internal EvnoTec.ZaldeLix.PlottingServices.DsdData m_dsdData;

        /// <summary>
        /// m_plotConfig - A cached PLOT DSD structure that can be used for subsequent publishing runs.
        /// </summary>
        internal EvnoTec.ZaldeLix.PlottingServices.PlotConfig m_plotConfig;

        #endregion


        #region Properties
        /// <summary>
        /// Status - Result of the options dialog box.
        /// </summary>
        public System.Windows.Forms.DialogResult Status
        {
            get
            {
                return m_dlgRes;
            }
        }

        /// <summary>
        /// DsdData - Modified data structure that contains the dialog box values.
        /// </summary>
        public EvnoTec.ZaldeLix.PlottingServices.DsdData DsdData
        {
            get
            {
                return m_dsdData;
            }
        }

        /// <summary>
        /// PlotConfig - A cached PLOT DSD structure that can be used for subsequent publishing runs.
        /// </summary>
        public EvnoTec.ZaldeLix.PlottingServices.PlotConfig PlotConfig
        {
            get
            {
                return m_plotConfig;
            }
        }

        #endregion
    }
}
