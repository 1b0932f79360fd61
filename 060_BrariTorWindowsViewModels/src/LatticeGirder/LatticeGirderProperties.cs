/*
 * Holds five text properties of a lattice girder for data binding. Each setter stores the new
 * string and raises PropertyChanged through the base class. The event-args object it passes is
 * built once per property and shared by all instances. Every backing field starts as an empty
 * string, so the getters return non-null text unless Type is explicitly set to null.
 */
using System.ComponentModel;
using System.Linq.Expressions;

using BrariTor;

namespace BrariTor.Windows.ViewModels.LatticeGirder
{
   public class LatticeGirderProperties : AbstractNotifyPropertyChanged
   {
      /// <summary>
      /// Unlike the other setters, Type accepts null and compares by value, so assigning an equal
      /// string raises no notification.
      /// </summary>
      private static readonly PropertyChangedEventArgs m_typeArgs = EventExtensions.CreatePropertyChangedArgs<LatticeGirderProperties>(p => p.Type);   
      public string Type
      {
         get { return m_type; }
         set
         {
            if (!Equals(m_type, value))
            {
               m_type = value;
               firePropertyChangedEvent(m_typeArgs);
            }
         }
      }
      
      private static readonly PropertyChangedEventArgs m_heightArgs = EventExtensions.CreatePropertyChangedArgs<LatticeGirderProperties>(p => p.Height);   
      public string Height
      {
         get { return m_height; }
         set
         {
            // Height, BottomChord, Diagonal and TopChord reject null through ThrowIfNull before
            // any state changes.
            GenericHelperMethods.ThrowIfNull(value, nameof(value));
            // The check compares references, so a different string instance with the same text is
            // still stored and raises PropertyChanged. Reassigning the same instance does nothing.
            if (!ReferenceEquals(m_height, value))
            {
               m_height = value;
               firePropertyChangedEvent(m_heightArgs);
            }
         }
      }
      private static readonly PropertyChangedEventArgs m_bottomChordArgs = EventExtensions.CreatePropertyChangedArgs<LatticeGirderProperties>(p => p.BottomChord);   
      public string BottomChord
      {
         get { return m_bottomChord; }
         set
         {
            GenericHelperMethods.ThrowIfNull(value, nameof(value));
            if (!ReferenceEquals(m_bottomChord, value))
            {
               m_bottomChord = value;
               firePropertyChangedEvent(m_bottomChordArgs);
            }
         }
      }
      private static readonly PropertyChangedEventArgs m_diagonalArgs = EventExtensions.CreatePropertyChangedArgs<LatticeGirderProperties>(p => p.Diagonal);   
      public string Diagonal
      {
         get { return m_diagonal; }
         set
         {
            GenericHelperMethods.ThrowIfNull(value, nameof(value));
            if (!ReferenceEquals(m_diagonal, value))
            {
               m_diagonal = value;
               firePropertyChangedEvent(m_diagonalArgs);
            }
         }
      }
      private static readonly PropertyChangedEventArgs m_topChordArgs = EventExtensions.CreatePropertyChangedArgs<LatticeGirderProperties>(p => p.TopChord);   
      public string TopChord
      {
         get { return m_topChord; }
         set
         {
            GenericHelperMethods.ThrowIfNull(value, nameof(value));
            if (!ReferenceEquals(m_topChord, value))
            {
               m_topChord = value;
               firePropertyChangedEvent(m_topChordArgs);
            }
         }
      }
      
      #region private fields

      
      /// <summary>
      /// Empty-string defaults give bindings blank text instead of null before anything is
      /// assigned.
      /// </summary>
      private string m_type = string.Empty;
      private string m_height = string.Empty;
      private string m_bottomChord = string.Empty;
      private string m_diagonal = string.Empty;
      private string m_topChord = string.Empty;
      
      #endregion
   }
}
