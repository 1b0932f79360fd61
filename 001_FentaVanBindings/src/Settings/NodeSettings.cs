/*
 * Per-node options; by default, updates are skipped when the target chain is broken.
 */
using System;

namespace FentaVan.Bindings.Settings
{
    public class NodeSettings
    {
        public NodeSettings()
        {
            this.SkipUpdateOnChainBroken = true;
        }

        public Boolean SkipUpdateOnChainBroken { get; set; }
    }
}
