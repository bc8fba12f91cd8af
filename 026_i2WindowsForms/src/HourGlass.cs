/*
 * Shows a wait cursor for the lifetime of the object, which suits a using block. With a control,
 * it sets that control's cursor; without one, it sets the current cursor and the application-wide
 * wait cursor. Dispose clears the wait flag and restores the default cursor only while the wait
 * cursor is still set.
 */
using System;
using System.Windows.Forms;

namespace i2.Windows.Forms
{
	public class HourGlass : IDisposable
	{
    private readonly Control m_control = null;

    public HourGlass()
		{
			Cursor.Current = Cursors.WaitCursor;
      Application.UseWaitCursor = true;
    } //HourGlass

		public HourGlass( Control control ) 
		{
			m_control = control;

      m_control.Cursor = Cursors.WaitCursor;
      m_control.UseWaitCursor = true;
    } //HourGlass

    public void Dispose()
    {
      if( m_control != null )
      {
        m_control.UseWaitCursor = false;

        if( m_control.Cursor == Cursors.WaitCursor )
        {
          m_control.Cursor = Cursors.Default;
        }
      } //Control not null
      else
      {
        Application.UseWaitCursor = false;

        if( Cursor.Current == Cursors.WaitCursor )
        {
          Cursor.Current = Cursors.Default;
        }
      }
    } //Dispose
	} //HourGlass
} //i2.Windows.Forms
