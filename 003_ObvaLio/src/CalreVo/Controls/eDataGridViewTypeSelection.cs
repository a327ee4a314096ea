/*
 * Kinds of grid selection the calendar controller's copy buffer records.
 */
namespace CalreVo.Controls;

public enum eDataGridViewTypeSelection
{
	None = 0,

	RowsOnly = 2,
	ColumnsOnly = 1,

	ColumnsSameCalendar = 4,
	ColumnsDifferentCalendar = 3
}
