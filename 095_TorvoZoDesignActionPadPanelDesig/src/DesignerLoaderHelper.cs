using System;
using System.ComponentModel.Design.Serialization;
using System.ComponentModel;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    /// <summary>Provides utility methods for use with designers that derive from <see cref="DesignerLoader">DesignerLoader</see>.</summary>
    public class DesignerLoaderHelper
    {
        /// <summary>Resets the loader host by destroying all controls in the current loader host.</summary>
        /// <param name="host">The designer loader host interface.</param>
        /// <exception cref="System.ArgumentNullException"><paramref name="host">host</paramref> equals <b>null</b>.</exception>  
        public static void ResetLoaderHost( IDesignerLoaderHost host )
        {
            // A null host is rejected before any component is touched. Otherwise every component
            // in the host's container is destroyed through the host, so each removal goes through
            // the designer host rather than being deleted directly, and the design surface is left
            // empty.
            if( host == null )
            {
                throw new ArgumentNullException( "host" );
            }

            // For all components
            foreach( IComponent component in host.Container.Components )
            {
                // destroy the current component
                host.DestroyComponent( component );
            }
        }
    }
}
