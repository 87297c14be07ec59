-- Messages that DAL.ShowMessage reads by MsgID; %p% is the field, %s% a suffix.
Create Table Next_Message (MsgID Int Not Null Primary Key, Message VarChar(500) Not Null);
Insert Into Next_Message (MsgID, Message) Values (515, '%p% can not left blank . . . %s%');
Insert Into Next_Message (MsgID, Message) Values (547, '%p% does not exist . . . %s%');
Insert Into Next_Message (MsgID, Message) Values (2627, '%p% Already exist . . . %s%');
