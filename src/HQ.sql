-- The HQ database tables that AutoHQM's daily report reads.
create table if not exists store (storeid varchar(20) primary key, remark varchar(100));
create table if not exists m_check (storeid varchar(20), opdate date);
