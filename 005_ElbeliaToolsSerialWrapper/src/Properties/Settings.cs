namespace Elbelia.Tools.SerialWrapper.Properties
{
    internal sealed partial class Settings
    {
        /// <summary>
        /// Mono writes a setting that still holds its default value as empty text, which
        /// InitSerialportFromSetting cannot parse back, so every value is assigned once before
        /// saving and is written as it is.
        /// </summary>
        public override void Save()
        {
            foreach (global::System.Configuration.SettingsProperty setting in Properties)
            {
                this[setting.Name] = this[setting.Name];
            }
            base.Save();
        }
    }
}
