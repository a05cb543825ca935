-- Tables of the user/role/permission dialogs, as the application server stand-in
-- (stubs/AppServer) creates them in its SQLite file. Statements end with ';'.
create table t_organization (
    id integer primary key,
    name varchar2(100)
);

create table t_user (
    id integer primary key,
    name varchar2(100),
    password varchar2(100),
    account varchar2(50),
    organization_id integer,
    departmant varchar2(100),
    kind varchar2(20),
    status varchar2(20),
    gender integer,
    birthday date,
    phone varchar2(50),
    email varchar2(100),
    qq varchar2(50),
    wechat varchar2(50),
    skype varchar2(50),
    msn varchar2(50),
    memo varchar2(500)
);

create table t_role (
    id integer primary key,
    name varchar2(100),
    description varchar2(500),
    permission varchar2(4000),
    status integer,
    create_user varchar2(50),
    create_date date,
    modify_user varchar2(50),
    modify_date date
);

create table t_user_role (
    user_id integer not null,
    role_id integer not null,
    primary key (user_id, role_id)
);
